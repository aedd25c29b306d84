Option Compare Text

Imports System.Threading

''' <summary>
''' The module has no fields. Each function builds its own commands and REST client, so calls share
''' nothing in memory; they depend on each other only through database rows, and the credit-note
''' functions need a Bsale_request row written earlier by one of the issuing functions.
''' </summary>
Module ModelBsale_Fact
    ''' <summary>
    ''' Issues a single-line boleta for one order. Parameters without "As" are Object and are
    ''' late-bound, so price and quantity arithmetic depends on runtime conversion. The function
    ''' sets type_doc to 22 before anything can fail. It returns False early for a company RUT. It
    ''' returns True only after the API answers without an Error; in that case mensaje carries the
    ''' folio.
    ''' </summary>
    Function Boletear_ML(sale_order_id, unit_price_tax_inc, quantity, seller_sku, product_name, reference_order_number, shipping_recipient, shipping_neighborhood, shipping_city, shipping_address1, shipping_address2, customer_name, ByRef mensaje, ByRef type_doc) As Boolean

        Try
            Dim sql_command As New MySqlConnector.MySqlCommand
            Dim sql_command_bsale_pass As New MySqlConnector.MySqlCommand
            Dim endpoint As String
            Dim token As String
            Dim dt_prd_count As DataTable
            Dim ordenid_count As String
            Dim dt_bsale_mp As DataTable
            Dim billingInfo_MultipleElectronicdoc As String
            Dim SaleteTax As Double

            ' The endpoint URL is the document-creation address itself. The request below is
            ' posted to it with no path appended.
            sql_command.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENDPOINT_BSALE_URL';"
            endpoint = _execScalar(sql_command)

            ' Only the production token key is read here. The environment switch in
            ' get_credentials_bsale is not used by this function.
            sql_command_bsale_pass.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENDPOINT_BSALE_TOKE_PROD';"
            token = _execScalar(sql_command_bsale_pass)

            Dim sql_command_date As New MySqlConnector.MySqlCommand
            ' Finds the most recent tracking entry with status 6 for the order. ORDER BY
            ' date_created DESC with LIMIT 1 yields at most one row.
            sql_command_date.CommandText = "
                                                SELECT xt.date_created FROM sale_order_tracking AS xt
		                                                WHERE  xt.sale_order_id = @sale_order_id
			                                                   AND xt.sale_order_status_id = 6
		                                                ORDER BY xt.date_created DESC  LIMIT 1;"
            sql_command_date.Parameters.AddWithValue("@sale_order_id", sale_order_id)
            Dim dt = _GetDataTable(sql_command_date)

            Dim Entregado_date As String
            ' Rows(0) is read directly. A returned table that has no rows raises an exception, and
            ' the Catch at the end turns it into the message.
            If Not IsNothing(dt) Then
                Entregado_date = dt.Rows(0)("date_created").ToString()
            Else
                Entregado_date = DateTime.Now.ToString()
            End If
            ' The tracking date read above is overwritten with the current local time. The
            ' emission date here therefore comes from the clock at call time, never from
            ' sale_order_tracking.
            Entregado_date = DateTime.Now.ToString()

            ' DateTimeOffset.Parse gives a local-culture string without an offset the machine's
            ' local offset, so fecha is the current instant. ToUnixTimeSeconds then yields UTC
            ' seconds.
            Dim fecha = DateTimeOffset.Parse(Entregado_date)
            ' The Long from ToUnixTimeSeconds is narrowed to Integer, which holds values up to
            ' 2147483647.
            Dim unixFecha As Integer = fecha.ToUnixTimeSeconds()

            Dim EmissionDate As Integer
            Dim ExpirationDate As Integer
            ' type_doc is ByRef. The caller sees 22 even when the function later returns False for
            ' a company RUT or a failed API call.
            type_doc = 22

            Dim root_bsale As New Boletinar.model.Root
            root_bsale.DocumentTypeId = "22"
            root_bsale.OfficeId = "1"
            ' 3600 * 4 = 14400 seconds, so emission and expiration are both four hours before now.
            ' For example, unixFecha 1000000 is sent as 985600.
            root_bsale.EmissionDate = unixFecha - 3600 * 4
            root_bsale.ExpirationDate = unixFecha - 3600 * 4

            Dim detail_list_bsale As New List(Of Boletinar.model.Detail)
            Dim detail As New Boletinar.model.Detail

            ' Converts the tax-inclusive unit price to a net value at a fixed 19% rate. For
            ' example, 11900 / 1.19 = 10000. A price of 9990 gives about 8394.96, which is sent
            ' unrounded as a Double.
            Dim totalcalculado As Double = unit_price_tax_inc / 1.19
            detail.NetUnitValue = totalcalculado
            detail.Quantity = quantity
            ' TaxId is sent as the literal text "[1]", the same value used by every detail line
            ' built in this module.
            detail.TaxId = "[1]"
            detail.Sku = seller_sku
            ' The comment joins sale order id, marketplace reference and product name with
            ' underscores, for example "501_2000123_Lamp". It is the only per-line trace of the
            ' order on the document.
            detail.Comment = sale_order_id & "_" & reference_order_number & "_" & product_name
            detail.Discount = 0
            detail_list_bsale.Add(detail)

            ' The payment amount starts from the tax-inclusive price times the quantity and gains
            ' gross shipping below, while the detail lines carry net values. The API receives both.
            Dim total_con_envio As Double = unit_price_tax_inc * quantity

            Dim sql_consultaEnvio As New MySqlConnector.MySqlCommand
            ' Only the first returned row is used below, even when the sale order has several
            ' detail rows.
            sql_consultaEnvio.CommandText = "select sale_order_id, shipping_cost, shipping_amount
                                            from sale_order_detail    
                                                where  sale_order_id = @sale_order_id;"
            sql_consultaEnvio.Parameters.AddWithValue("@sale_order_id", sale_order_id)
            Dim dt_consulta_envio As DataTable = _GetDataTable(sql_consultaEnvio)

            If Not IsNothing(dt_consulta_envio) Then
                ' A DBNull shipping_cost becomes an empty string through ToString. Converting that
                ' to Double throws, so the call ends in the Catch and returns False.
                ' shipping_amount is converted the same way.
                Dim shipping_cost As Double = dt_consulta_envio.Rows(0)("shipping_cost").ToString
                Dim shipping_amount As Double = dt_consulta_envio.Rows(0)("shipping_amount").ToString
                ' Only a positive shipping cost adds a second detail line. With zero, the document
                ' carries just the product line.
                If shipping_cost > 0 Then
                    Dim detail_envio As New Boletinar.model.Detail
                    Dim envio As Double = shipping_cost / 1.19
                    detail_envio.NetUnitValue = envio
                    detail_envio.Quantity = 1
                    detail_envio.TaxId = "[1]"
                    detail_envio.Comment = "Costo de envio"
                    detail_envio.Discount = 0
                    detail_list_bsale.Add(detail_envio)
                    ' Shipping is added to the payment at its gross value. For example, 2 × 11900
                    ' = 23800 plus a cost of 2990 gives 26790, while the shipping detail carries
                    ' 2990 / 1.19 ≈ 2512.61.
                    total_con_envio = total_con_envio + shipping_cost
                End If
            Else
            End If

            root_bsale.Details = detail_list_bsale
            Dim clientBsale As New Boletinar.model.Client

            Dim sql_command_code As New MySqlConnector.MySqlCommand

            ' Billing data is looked up by the marketplace reference, not by sale_order_id. When
            ' the lookup yields no table, a generic client is used instead.
            sql_command_code.CommandText = "select doc_number from m_melibillinginfo where meli_oid = @meli_oid;"
            sql_command_code.Parameters.AddWithValue("@meli_oid", reference_order_number)
            Dim dt_codRutDv As DataTable = _GetDataTable(sql_command_code)

            If Not IsNothing(dt_codRutDv) Then
                billingInfo_MultipleElectronicdoc = dt_codRutDv.Rows(0)("doc_number").ToString

                Dim rutfull As String
                Dim onlynum As String
                Dim codigo_verificador As String
                Dim codigo_verificadorYGuion As String
                onlynum = billingInfo_MultipleElectronicdoc
                ' doc_number is expected as digits with the check character last. For "123456785",
                ' number becomes 12345678 and the code becomes "12345678-5". A stored value that
                ' already contains a hyphen or dots makes CInt throw, and the call returns False
                ' with the exception text.
                Dim number As Integer = CInt(onlynum.Substring(0, onlynum.Length - 1))
                billingInfo_MultipleElectronicdoc = onlynum.Substring(0, onlynum.Length - 1) & "-" & onlynum.Substring(onlynum.Length - 1, 1)

                ' Body numbers above 60000000 are treated as company RUTs. For example,
                ' "700000005" gives 70000000. The function returns False with "Rut de empresa"
                ' before calling the API, so no document is issued.
                If number > 60000000 Then
                    clientBsale.Code = billingInfo_MultipleElectronicdoc
                    mensaje = "Rut de empresa"
                    Return False
                End If
                ' Person client: City is left empty and the shipping city goes to Municipality.
                ' Address joins both address lines with one space.
                clientBsale.Code = billingInfo_MultipleElectronicdoc
                clientBsale.FirstName = shipping_recipient
                clientBsale.LastName = ""
                clientBsale.City = ""
                clientBsale.Company = ""
                clientBsale.Municipality = shipping_city
                clientBsale.Activity = ""
                clientBsale.Address = shipping_address1 & " " & shipping_address2
                clientBsale.Email = ""
                clientBsale.IsForeigner = 0
                clientBsale.CompanyOrPerson = 0
            Else
                ' Without billing data the document goes to a fixed generic client code. The
                ' shipping recipient and address are still used, and here the neighborhood goes
                ' into City.
                billingInfo_MultipleElectronicdoc = "6666666-6"
                clientBsale.Code = billingInfo_MultipleElectronicdoc
                clientBsale.FirstName = shipping_recipient
                clientBsale.LastName = ""
                clientBsale.City = shipping_neighborhood
                clientBsale.Company = ""
                clientBsale.Municipality = shipping_city
                clientBsale.Activity = ""
                clientBsale.Address = shipping_address1 & " " & shipping_address2
                clientBsale.Email = ""
                clientBsale.IsForeigner = 0
                clientBsale.CompanyOrPerson = 0
            End If

            root_bsale.Client = clientBsale
            Dim paymentsBsale As New List(Of Boletinar.model.Payment)
            Dim paymentBsale As New Boletinar.model.Payment
            ' The payment record date uses the same four-hour-shifted timestamp as the emission
            ' date.
            paymentBsale.RecordDate = unixFecha - 3600 * 4
            paymentBsale.Amount = total_con_envio
            ' Payment type 13 is fixed for this path. Facturar_ML_FACTURA and Facturar_ML_Carrito
            ' take it from the caller instead.
            paymentBsale.PaymentTypeId = 13
            paymentsBsale.Add(paymentBsale)

            root_bsale.Payments = paymentsBsale
            ' SalesId is the customer name, a hyphen and the sale order id, for example
            ' "Mercadolibre-501".
            root_bsale.SalesId = customer_name & "-" & sale_order_id
            root_bsale.declareSii = 1

            ' Newtonsoft serializes the Root with the model's property names. The same JSON string
            ' is stored later in the request column of Bsale_request.
            Dim jsonBsalePT As String = Newtonsoft.Json.JsonConvert.SerializeObject(root_bsale)
            Dim baseUrlBsale As String = endpoint
            Dim clientBsaleP As New RestSharp.RestClient(baseUrlBsale)
            clientBsaleP.Timeout = -1
            Dim requestBsale As New RestSharp.RestRequest(RestSharp.Method.POST)
            ' The token travels in an access_token header. The JSON body is attached as the raw
            ' request body with content type application/json.
            requestBsale.AddHeader("access_token", token)
            requestBsale.AddParameter("application/json", jsonBsalePT, RestSharp.ParameterType.RequestBody)
            ' Execute blocks until the API answers. Everything below runs on the response body
            ' only; the HTTP status code is not checked.
            Dim responseBsale As RestSharp.IRestResponse = clientBsaleP.Execute(requestBsale)
            Dim rescontent As String = responseBsale.Content
            Dim content = rescontent.ToString
            ' An empty or non-JSON body leaves AtributosResponse as Nothing or makes
            ' deserialization throw. Either way the next line ends in the Catch.
            Dim AtributosResponse = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Boletinar.model.AtributosResponse)(rescontent)

            ' Success means the response has no Error object. Every field read below is assumed
            ' present, and a missing one throws a null reference that the Catch reports.
            If IsNothing(AtributosResponse.Error) Then
                Dim idBsale As String = AtributosResponse.Id.ToString
                Dim hrefBsale As String = AtributosResponse.Href.ToString
                Dim folioBsale As String = AtributosResponse.Number.ToString
                Dim docTypeIdBsale As Integer = AtributosResponse.DocumentType.Id
                Dim totalAmountBsale As Double = AtributosResponse.TotalAmount
                Dim netAmountBsale As Double
                Dim taxAmountBsale As Double

                Dim requestBsaleS As String = jsonBsalePT.ToString
                Dim responseBsaleS As String = content.ToString
                Dim documentBsale As String = billingInfo_MultipleElectronicdoc
                Dim clientNameBsale As String = shipping_recipient
                ' Address is read without a guard, while City is checked for Nothing first.
                Dim clientAddressBsale As String = AtributosResponse.Address.ToString
                Dim clientCityBsale As String
                If Not IsNothing(AtributosResponse.City) Then
                    clientCityBsale = AtributosResponse.City.ToString
                Else
                    clientCityBsale = String.Empty
                End If

                Dim pdfBsale As String = AtributosResponse.UrlPdf.ToString
                Dim xmlBsale As String = AtributosResponse.UrlXml.ToString
                Dim dateStampedBpO As String = AtributosResponse.GenerationDate
                Dim dateTimeLocal As DateTime
                ' GenerationDate arrives as Unix seconds in a string. Long.Parse throws on
                ' anything else. UnixTimestampToDateTime applies the four-hour shift before it is
                ' formatted as "yyyy-MM-dd HH:mm" with invariant culture.
                dateTimeLocal = UnixTimestampToDateTime(Long.Parse(dateStampedBpO))
                Dim dateStampedBp As String = dateTimeLocal.ToString("yyyy-MM-dd HH:mm", System.Globalization.CultureInfo.InvariantCulture)
                ' The user id comes from the text of a label on the main form, so this function
                ' reads UI state.
                Dim userId As String = MDIParent1.UserID_lbl.Text
                Dim cliente_name As String = customer_name
                Dim plat_form As Integer = 1
                Dim status As Integer = 1
                netAmountBsale = AtributosResponse.NetAmount
                taxAmountBsale = AtributosResponse.TaxAmount

                Dim sql_command_cbsale As New MySqlConnector.MySqlCommand
                ' This row links the sale order to the issued document. Valida_Fac_Anterior and
                ' both credit-note functions later look it up by sale_order_id.
                sql_command_cbsale.CommandText = "insert into Bsale_request ( id_bsale, href, folio, document_type_id,subtotal_amount,tax, total_amount, sale_order_id, request, response,
                                                   rut, client_name, client_address, client_city, pdf_url, xml_url, date_stamped , date_created, user_id,
                                                   plataforma, status,reference_order_number)
                                                    values (@id_bsale,@href,@folio,@document_type_id,@subtotal_amount,@tax,@total_amount,@sale_order_id,
                                                    @request,@response,@rut,@client_name,@client_address,' ',
                                                    @pdf_url,@xml_url,@date_stamped,NOW(),@user_id,@plataforma,@status,@reference_order_number);"
                sql_command_cbsale.Parameters.AddWithValue("@id_bsale", idBsale)
                sql_command_cbsale.Parameters.AddWithValue("@href", hrefBsale)
                sql_command_cbsale.Parameters.AddWithValue("@folio", folioBsale)
                sql_command_cbsale.Parameters.AddWithValue("@document_type_id", docTypeIdBsale)
                sql_command_cbsale.Parameters.AddWithValue("@subtotal_amount", netAmountBsale)
                sql_command_cbsale.Parameters.AddWithValue("@tax", taxAmountBsale)
                sql_command_cbsale.Parameters.AddWithValue("@total_amount", totalAmountBsale)
                sql_command_cbsale.Parameters.AddWithValue("@sale_order_id", sale_order_id)
                sql_command_cbsale.Parameters.AddWithValue("@request", requestBsaleS)
                sql_command_cbsale.Parameters.AddWithValue("@response", responseBsaleS)
                sql_command_cbsale.Parameters.AddWithValue("@rut", documentBsale)
                sql_command_cbsale.Parameters.AddWithValue("@client_name", clientNameBsale)
                sql_command_cbsale.Parameters.AddWithValue("@client_address", clientAddressBsale)
                sql_command_cbsale.Parameters.AddWithValue("@pdf_url", pdfBsale)
                sql_command_cbsale.Parameters.AddWithValue("@xml_url", xmlBsale)
                sql_command_cbsale.Parameters.AddWithValue("@date_stamped", dateStampedBp)
                sql_command_cbsale.Parameters.AddWithValue("@user_id", userId)
                sql_command_cbsale.Parameters.AddWithValue("@plataforma", cliente_name)
                sql_command_cbsale.Parameters.AddWithValue("@status", plat_form)
                sql_command_cbsale.Parameters.AddWithValue("@reference_order_number", reference_order_number)
                ' The insert's result is not checked. True and the folio message are returned as
                ' soon as the API has issued the document.
                _InsertUpdateData(sql_command_cbsale)
                Boletear_ML = True
                mensaje = "Timbrado correctamente Folio: " & folioBsale
            Else
                Boletear_ML = False
                mensaje = "error en el timbrado"
            End If
        Catch ex As Exception
            ' ex.ToString includes the exception type and stack trace, and all of it is passed
            ' back to the caller in mensaje.
            mensaje = ex.ToString
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Issues a single-line boleta like Boletear_ML, with these differences: it has no company-RUT
    ''' cutoff, it guards shipping_cost against DBNull, it uses a different generic client, and it
    ''' stores the client city with a trailing space. type_doc is set to 22 before the request is
    ''' built.
    ''' </summary>
    Function Boletear_Ripley(sale_order_id, unit_price_tax_inc, quantity, seller_sku, product_name, reference_order_number, shipping_recipient, shipping_neighborhood, shipping_city, shipping_address1, shipping_address2, customer_name, ByRef mensaje, ByRef type_doc) As Boolean

        Try
            Dim sql_command As New MySqlConnector.MySqlCommand
            Dim sql_command_bsale_pass As New MySqlConnector.MySqlCommand
            Dim endpoint As String
            Dim token As String
            Dim dt_prd_count As DataTable
            Dim ordenid_count As String
            Dim dt_bsale_mp As DataTable
            Dim billingInfo_MultipleElectronicdoc As String
            Dim SaleteTax As Double

            If Not IsNothing(shipping_neighborhood) Then
                shipping_neighborhood = " "
            End If

            ' Endpoint and production token come straight from m_configuration, the same way
            ' Boletear_ML reads them.
            sql_command.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENDPOINT_BSALE_URL';"
            endpoint = _execScalar(sql_command)

            sql_command_bsale_pass.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENDPOINT_BSALE_TOKE_PROD';"
            token = _execScalar(sql_command_bsale_pass)
            Dim sql_command_date As New MySqlConnector.MySqlCommand
            sql_command_date.CommandText = " SELECT xt.date_created FROM sale_order_tracking AS xt WHERE  xt.sale_order_id = @sale_order_id
			                                 AND xt.sale_order_status_id = 6 ORDER BY xt.date_created DESC  LIMIT 1;"
            sql_command_date.Parameters.AddWithValue("@sale_order_id", sale_order_id)
            Dim dt = _GetDataTable(sql_command_date)

            Dim Entregado_date As String
            If Not IsNothing(dt) Then
                Entregado_date = dt.Rows(0)("date_created").ToString()
            Else
                Entregado_date = DateTime.Now.ToString()
            End If

            ' fecha comes from the current clock, not from Entregado_date. Passing the value
            ' through ToString and CDate drops the fractional seconds before it becomes a
            ' DateTimeOffset in the local offset.
            Dim fecha As DateTimeOffset = CDate(DateTime.Now.ToString())
            Dim unixFecha As Integer = fecha.ToUnixTimeSeconds()

            Dim EmissionDate As Integer
            Dim ExpirationDate As Integer
            type_doc = 22

            Dim root_bsale As New Boletinar.model.Root
            root_bsale.DocumentTypeId = "22"
            root_bsale.OfficeId = "1"
            ' Emission and expiration are both shifted back 14400 seconds (four hours), matching
            ' the payment date below.
            root_bsale.EmissionDate = unixFecha - 3600 * 4
            root_bsale.ExpirationDate = unixFecha - 3600 * 4

            Dim detail_list_bsale As New List(Of Boletinar.model.Detail)
            Dim detail As New Boletinar.model.Detail

            ' Net unit value is the gross price divided by 1.19. For example, 5950 becomes 5000.
            Dim totalcalculado As Double = unit_price_tax_inc / 1.19
            detail.NetUnitValue = totalcalculado
            detail.Quantity = quantity
            detail.TaxId = "[1]"
            detail.Sku = seller_sku
            detail.Comment = sale_order_id & "_" & reference_order_number & "_" & product_name
            detail.Discount = 0
            detail_list_bsale.Add(detail)

            ' The payment total starts at the gross price times quantity, for example 5950 × 3 =
            ' 17850, before shipping is added.
            Dim total_con_envio As Double = unit_price_tax_inc * quantity

            Dim sql_consultaEnvio As New MySqlConnector.MySqlCommand
            sql_consultaEnvio.CommandText = "select sale_order_id, shipping_cost, shipping_amount
                                            from sale_order_detail    
                                                where  sale_order_id = @sale_order_id;"
            sql_consultaEnvio.Parameters.AddWithValue("@sale_order_id", sale_order_id)
            Dim dt_consulta_envio As DataTable = _GetDataTable(sql_consultaEnvio)

            If Not IsNothing(dt_consulta_envio) Then
                Dim shipping_cost As Double
                ' A DBNull shipping_cost counts as 0, so no shipping line is added.
                If IsDBNull(dt_consulta_envio.Rows(0)("shipping_cost")) Then
                    shipping_cost = 0
                Else
                    shipping_cost = dt_consulta_envio.Rows(0)("shipping_cost").ToString
                End If


                ' shipping_amount is converted without a DBNull guard. A NULL value here throws
                ' and ends the call in the Catch.
                Dim shipping_amount As Double = dt_consulta_envio.Rows(0)("shipping_amount").ToString

                ' A positive cost adds a one-unit shipping line at cost / 1.19 and adds the gross
                ' cost to the payment. For example, 17850 + 3570 = 21420, with a net line of 3000.
                If shipping_cost > 0 Then
                    Dim detail_envio As New Boletinar.model.Detail
                    Dim envio As Double = shipping_cost / 1.19
                    detail_envio.NetUnitValue = envio
                    detail_envio.Quantity = 1
                    detail_envio.TaxId = "[1]"
                    detail_envio.Comment = "Costo de envio"
                    detail_envio.Discount = 0
                    detail_list_bsale.Add(detail_envio)
                    total_con_envio = total_con_envio + shipping_cost
                End If
            Else

            End If

            root_bsale.Details = detail_list_bsale

            Dim clientBsale As New Boletinar.model.Client

            Dim sql_command_code As New MySqlConnector.MySqlCommand

            ' Billing data is looked up in m_melibillinginfo by the reference number, the same
            ' source Boletear_ML uses.
            sql_command_code.CommandText = "select doc_number from m_melibillinginfo where meli_oid = @meli_oid;"
            sql_command_code.Parameters.AddWithValue("@meli_oid", reference_order_number)
            Dim dt_codRutDv As DataTable = _GetDataTable(sql_command_code)

            If Not IsNothing(dt_codRutDv) Then
                billingInfo_MultipleElectronicdoc = dt_codRutDv.Rows(0)("doc_number").ToString

                Dim rutfull As String
                Dim onlynum As String
                Dim codigo_verificador As String
                Dim codigo_verificadorYGuion As String
                onlynum = billingInfo_MultipleElectronicdoc
                ' The hyphen goes before the last character, as in Boletear_ML. number is
                ' computed, but this function applies no company threshold, so any RUT found
                ' proceeds to the API. CInt still throws on non-digit input.
                Dim number As Integer = CInt(onlynum.Substring(0, onlynum.Length - 1))
                billingInfo_MultipleElectronicdoc = onlynum.Substring(0, onlynum.Length - 1) & "-" & onlynum.Substring(onlynum.Length - 1, 1)

                clientBsale.Code = billingInfo_MultipleElectronicdoc
                clientBsale.FirstName = shipping_recipient
                clientBsale.LastName = ""
                clientBsale.City = ""
                clientBsale.Company = ""
                clientBsale.Municipality = shipping_city
                clientBsale.Activity = ""
                clientBsale.Address = shipping_address1 & " " & shipping_address2
                clientBsale.Email = ""
                clientBsale.IsForeigner = 0
                clientBsale.CompanyOrPerson = 0
            Else
                ' Without billing data the client is a generic natural person with a fixed dotted
                ' code. Only the city, neighborhood and address come from the order.
                billingInfo_MultipleElectronicdoc = "66.666.666-6"
                clientBsale.Code = billingInfo_MultipleElectronicdoc
                clientBsale.FirstName = "PERSONA"
                clientBsale.LastName = "NATURAL"
                clientBsale.City = shipping_neighborhood
                clientBsale.Company = "PERSONA NATURAL"
                clientBsale.Municipality = shipping_city
                clientBsale.Activity = ""
                clientBsale.Address = shipping_address1 & " " & shipping_address2
                clientBsale.Email = ""
                clientBsale.IsForeigner = 0
                clientBsale.CompanyOrPerson = 0
            End If

            root_bsale.Client = clientBsale
            Dim paymentsBsale As New List(Of Boletinar.model.Payment)
            Dim paymentBsale As New Boletinar.model.Payment
            paymentBsale.RecordDate = unixFecha - 3600 * 4
            paymentBsale.Amount = total_con_envio
            ' Payment type 13 is fixed, the same as in Boletear_ML.
            paymentBsale.PaymentTypeId = 13
            paymentsBsale.Add(paymentBsale)

            root_bsale.Payments = paymentsBsale
            root_bsale.SalesId = customer_name & "-" & sale_order_id
            root_bsale.declareSii = 1

            Dim id_bsaleRipley As String
            Dim href_bsale_ripley As String
            Dim folio_bsale_ripley As String
            Dim doc_type_id_bsale_ripley As Integer
            Dim net_amount_bsale As Double
            Dim tax_amount_bsale As Double
            Dim total_amount_bsale As Double
            Dim Request_bsale_ripley As String
            Dim Response_bsale_ripley As String
            Dim client_code_bsale_ripley As String
            Dim client_name_bsale_ripley As String
            Dim client_address_bsale_ripley As String
            Dim client_city_bsale_ripley As String
            Dim generation_date_bsale_ripley As DateTime
            Dim string_date_bsale As String
            Dim jsonBsalePT As String = Newtonsoft.Json.JsonConvert.SerializeObject(root_bsale)
            Dim baseUrlBsale As String = endpoint
            Dim clientBsaleP As New RestSharp.RestClient(baseUrlBsale)
            clientBsaleP.Timeout = -1
            Dim requestBsale As New RestSharp.RestRequest(RestSharp.Method.POST)
            requestBsale.AddHeader("access_token", token)
            requestBsale.AddParameter("application/json", jsonBsalePT, RestSharp.ParameterType.RequestBody)
            Dim responseBsale As RestSharp.IRestResponse = clientBsaleP.Execute(requestBsale)
            Dim rescontent As String = responseBsale.Content
            Dim content = rescontent.ToString
            ' An unparsable or empty body makes the Error check below throw, and the call returns
            ' False through the Catch.
            Dim AtributosResponse = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Boletinar.model.AtributosResponse)(rescontent)

            ' Only the absence of Error decides success. The HTTP status is never inspected.
            If IsNothing(AtributosResponse.Error) Then

                Dim idBsale As String = AtributosResponse.Id.ToString
                Dim hrefBsale As String = AtributosResponse.Href.ToString
                Dim folioBsale As String = AtributosResponse.Number.ToString
                Dim docTypeIdBsale As Integer = AtributosResponse.DocumentType.Id
                Dim totalAmountBsale As Double = AtributosResponse.TotalAmount
                Dim netAmountBsale As Double = AtributosResponse.NetAmount
                Dim TaxAmountBsale As Double = AtributosResponse.TaxAmount
                Dim requestBsaleS As String = jsonBsalePT.ToString
                Dim responseBsaleS As String = content.ToString
                Dim documentBsale As String = billingInfo_MultipleElectronicdoc
                Dim clientNameBsale As String = shipping_recipient
                Dim clientAddressBsale As String = AtributosResponse.Address.ToString
                ' City defaults to an empty string when the response has none. The stored value
                ' then receives a trailing space below.
                Dim clientCityBsale As String = ""
                If Not IsNothing(AtributosResponse.City) Then
                    clientCityBsale = AtributosResponse.City.ToString
                End If

                Dim pdfBsale As String = AtributosResponse.UrlPdf.ToString
                Dim xmlBsale As String = AtributosResponse.UrlXml.ToString
                Dim dateStampedBpO As String = AtributosResponse.GenerationDate
                Dim dateTimeLocal As DateTime
                ' Converts the response's Unix-seconds generation date with the four-hour shift
                ' used everywhere in this module.
                dateTimeLocal = UnixTimestampToDateTime(Long.Parse(dateStampedBpO))
                Dim dateStampedBp As String = dateTimeLocal.ToString("yyyy-MM-dd HH:mm", System.Globalization.CultureInfo.InvariantCulture)
                Dim userId As String = MDIParent1.UserID_lbl.Text
                Dim cliente_name As String = customer_name
                Dim plat_form As Integer = 1
                Dim status As Integer = 1

                Dim sql_command_cbsale As New MySqlConnector.MySqlCommand
                sql_command_cbsale.CommandText = "insert into Bsale_request ( id_bsale, href, folio, document_type_id,subtotal_amount,tax, total_amount, sale_order_id, request, response,
                                                   rut, client_name, client_address, client_city, pdf_url, xml_url, date_stamped , date_created, user_id,
                                                   plataforma, status,reference_order_number)
                                                    values (@id_bsale,@href,@folio,@document_type_id,@subtotal_amount,@tax,@total_amount,@sale_order_id,
                                                    @request,@response,@rut,@client_name,@client_address,@client_city,
                                                    @pdf_url,@xml_url,@date_stamped,NOW(),@user_id,@plataforma,@status,@reference_order_number);"
                sql_command_cbsale.Parameters.AddWithValue("@id_bsale", idBsale)
                sql_command_cbsale.Parameters.AddWithValue("@href", hrefBsale)
                sql_command_cbsale.Parameters.AddWithValue("@folio", folioBsale)
                sql_command_cbsale.Parameters.AddWithValue("@document_type_id", docTypeIdBsale)
                sql_command_cbsale.Parameters.AddWithValue("@subtotal_amount", netAmountBsale)
                sql_command_cbsale.Parameters.AddWithValue("@tax", TaxAmountBsale)
                sql_command_cbsale.Parameters.AddWithValue("@total_amount", totalAmountBsale)
                sql_command_cbsale.Parameters.AddWithValue("@sale_order_id", sale_order_id)
                sql_command_cbsale.Parameters.AddWithValue("@request", requestBsaleS)
                sql_command_cbsale.Parameters.AddWithValue("@response", responseBsaleS)
                sql_command_cbsale.Parameters.AddWithValue("@rut", documentBsale)
                sql_command_cbsale.Parameters.AddWithValue("@client_name", clientNameBsale)
                sql_command_cbsale.Parameters.AddWithValue("@client_address", clientAddressBsale)
                ' The client city is stored with one trailing space appended, so an empty city is
                ' saved as " ".
                sql_command_cbsale.Parameters.AddWithValue("@client_city", clientCityBsale & " ")
                sql_command_cbsale.Parameters.AddWithValue("@pdf_url", pdfBsale)
                sql_command_cbsale.Parameters.AddWithValue("@xml_url", xmlBsale)
                sql_command_cbsale.Parameters.AddWithValue("@date_stamped", dateStampedBp)
                sql_command_cbsale.Parameters.AddWithValue("@user_id", userId)
                sql_command_cbsale.Parameters.AddWithValue("@plataforma", cliente_name)
                sql_command_cbsale.Parameters.AddWithValue("@status", plat_form)
                sql_command_cbsale.Parameters.AddWithValue("@reference_order_number", reference_order_number)
                ' The insert's result is not checked. The folio message is returned once the API
                ' has issued the document.
                _InsertUpdateData(sql_command_cbsale)
                Boletear_Ripley = True
                mensaje = "Timbrado correctamente Folio: " & folioBsale
            Else
                Boletear_Ripley = False
                mensaje = "error en el timbrado"
            End If
        Catch ex As Exception
            mensaje = ex.ToString
            Return False
        End Try


    End Function
    ''' <summary>
    ''' Issues a document whose type the caller passes in type_doc. Type 5 adds company name and
    ''' economic activity to the client. The payment type comes from metodo_pago, and SendEmail asks
    ''' the API to email the document. The shipping source depends on customer_name. The RUT is
    ''' stored exactly as the caller gave it.
    ''' </summary>
    Function Facturar_ML_FACTURA(sale_order_id, unit_price_tax_inc, quantity, seller_sku, product_name, reference_order_number, Nombre_customer, comuna, ciudad, shipping_address1, customer_name, ByRef mensaje, ByRef type_doc, actividad_economica, razon_social, RUT, email, metodo_pago) As Boolean

        Try
            Dim sql_command As New MySqlConnector.MySqlCommand
            Dim sql_command_bsale_pass As New MySqlConnector.MySqlCommand
            Dim endpoint As String
            Dim token As String

            sql_command.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENDPOINT_BSALE_URL';"
            endpoint = _execScalar(sql_command)

            sql_command_bsale_pass.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENDPOINT_BSALE_TOKE_PROD';"
            token = _execScalar(sql_command_bsale_pass)

            Dim fecha As DateTimeOffset = CDate(DateTime.Now.ToString())
            Dim unixFecha As Integer = fecha.ToUnixTimeSeconds()

            Dim root_bsale As New Boletinar.model.Root

            ' type_doc is passed through unchanged, so whatever the caller sends (for example 5 or
            ' 22) becomes DocumentTypeId.
            root_bsale.DocumentTypeId = type_doc

            root_bsale.OfficeId = "1"
            ' Both dates are four hours before now, as in the boleta functions.
            root_bsale.EmissionDate = unixFecha - 3600 * 4
            root_bsale.ExpirationDate = unixFecha - 3600 * 4

            Dim detail_list_bsale As New List(Of Boletinar.model.Detail)
            Dim detail As New Boletinar.model.Detail
            ' The net unit price follows the same 1.19 division. For example, 23800 / 1.19 =
            ' 20000.
            Dim totalcalculado As Double = unit_price_tax_inc / 1.19
            detail.NetUnitValue = totalcalculado
            detail.Quantity = quantity

            detail.TaxId = "[1]"
            detail.Sku = seller_sku
            detail.Comment = sale_order_id & "_" & reference_order_number & "_" & product_name
            detail.Discount = 0
            detail_list_bsale.Add(detail)

            Dim total_con_envio As Double = unit_price_tax_inc * quantity
            Dim sql_consultaEnvio As New MySqlConnector.MySqlCommand
            sql_consultaEnvio.CommandText = "select sale_order_id, shipping_cost, shipping_amount
                                            from sale_order_detail    
                                                where  sale_order_id = @sale_order_id;"
            sql_consultaEnvio.Parameters.AddWithValue("@sale_order_id", sale_order_id)
            Dim dt_consulta_envio As DataTable = _GetDataTable(sql_consultaEnvio)
            If Not IsNothing(dt_consulta_envio) Then
                Dim shipping_cost As Double = If(dt_consulta_envio.Rows(0)("shipping_cost") Is DBNull.Value, 0, Convert.ToDouble(dt_consulta_envio.Rows(0)("shipping_cost").ToString()))
                Dim shipping_amount As Double = If(dt_consulta_envio.Rows(0)("shipping_amount") Is DBNull.Value, 0, Convert.ToDouble(dt_consulta_envio.Rows(0)("shipping_amount").ToString()))
                Dim senvio As Double

                ' Option Compare Text makes this match "Mercadolibre" in any letter case. Those
                ' orders bill shipping_cost; every other customer bills shipping_amount. For
                ' example, a cost of 2000 and an amount of 3500 give 2000 for Mercadolibre and
                ' 3500 otherwise.
                If customer_name = "Mercadolibre" Then
                    senvio = shipping_cost
                Else
                    senvio = shipping_amount
                End If

                ' Zero or negative shipping adds no line. A positive value adds a net line of
                ' senvio / 1.19 and adds the gross senvio to the payment.
                If senvio > 0 Then
                    Dim detail_envio As New Boletinar.model.Detail
                    Dim envio As Double = senvio / 1.19
                    detail_envio.NetUnitValue = envio
                    detail_envio.Quantity = 1
                    detail_envio.TaxId = "[1]"
                    detail_envio.Comment = "Costo de envio"
                    detail_envio.Discount = 0
                    detail_list_bsale.Add(detail_envio)
                    total_con_envio = total_con_envio + senvio
                End If
            Else

            End If
            root_bsale.Details = detail_list_bsale

            Dim clientBsale As New Boletinar.model.Client
            clientBsale.Code = RUT
            ' A name of exactly one space leaves FirstName and LastName unassigned, so the model's
            ' defaults are serialized.
            If Nombre_customer <> " " Then
                clientBsale.FirstName = Nombre_customer
                clientBsale.LastName = ""
            End If

            clientBsale.City = ciudad
            clientBsale.Municipality = comuna
            clientBsale.Address = shipping_address1
            clientBsale.Email = email
            clientBsale.IsForeigner = 0
            clientBsale.CompanyOrPerson = 1

            ' The branch decides CompanyOrPerson: 1 with company name and activity for type 5, and
            ' 0 for any other type. This replaces the 1 set just above.
            If type_doc = 5 Then
                clientBsale.Company = razon_social
                clientBsale.Activity = actividad_economica
                clientBsale.CompanyOrPerson = 1
            Else
                clientBsale.CompanyOrPerson = 0
            End If

            root_bsale.Client = clientBsale

            ' SendEmail is 1 here, so the API is asked to send the document to the client Email.
            ' The boleta paths do not set this.
            root_bsale.SendEmail = 1
            Dim paymentsBsale As New List(Of Boletinar.model.Payment)
            Dim paymentBsale As New Boletinar.model.Payment
            Dim metodoPagoInt As Integer
            ' metodo_pago is converted implicitly to Integer. A non-numeric value throws and the
            ' call returns False with the exception text.
            metodoPagoInt = metodo_pago
            paymentBsale.RecordDate = unixFecha - 3600 * 4
            paymentBsale.Amount = total_con_envio
            paymentBsale.PaymentTypeId = metodoPagoInt
            paymentsBsale.Add(paymentBsale)

            root_bsale.Payments = paymentsBsale
            root_bsale.SalesId = customer_name & "-" & sale_order_id
            root_bsale.declareSii = 1

            Dim id_bsale_MP As String
            Dim href_bsale_MP As String
            Dim folio_bsale_MP As String
            Dim doc_type_id_bsale_MP As Integer
            Dim net_amount_bsaleMP As Double
            Dim tax_amount_bsaleMP As Double
            Dim total_amount_bsaleMP As Double
            Dim Request_bsale_MP As String
            Dim Response_bsale_MP As String
            Dim client_code_bsale_MP As String
            Dim client_name_bsale_MP As String
            Dim client_address_bsale_MP As String
            Dim client_city_bsale_MP As String
            Dim generation_date_bsale_MP As DateTime
            Dim string_date_bsale As String
            Dim Response_bsale As String
            Dim jsonBsalePT As String = Newtonsoft.Json.JsonConvert.SerializeObject(root_bsale)
            Dim baseUrlBsale As String = endpoint
            Dim clientBsaleP As New RestSharp.RestClient(baseUrlBsale)
            clientBsaleP.Timeout = -1
            Dim requestBsale As New RestSharp.RestRequest(RestSharp.Method.POST)
            requestBsale.AddHeader("access_token", token)
            requestBsale.AddParameter("application/json", jsonBsalePT, RestSharp.ParameterType.RequestBody)
            Dim responseBsale As RestSharp.IRestResponse = clientBsaleP.Execute(requestBsale)
            Dim rescontent As String = responseBsale.Content
            Dim content = rescontent.ToString
            ' The same response model is used for every document type, so the success fields read
            ' below are assumed present for facturas too.
            Dim AtributosResponse = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Boletinar.model.AtributosResponse)(rescontent)

            If IsNothing(AtributosResponse.Error) Then
                Dim idBsale As String = AtributosResponse.Id.ToString
                Dim hrefBsale As String = AtributosResponse.Href.ToString
                Dim folioBsale As String = AtributosResponse.Number.ToString
                Dim docTypeIdBsale As Integer = AtributosResponse.DocumentType.Id
                Dim totalAmountBsale As Double = AtributosResponse.TotalAmount
                Dim requestBsaleS As String = jsonBsalePT.ToString
                Dim responseBsaleS As String = content.ToString
                ' documentBsale stays empty. The insert uses the RUT parameter directly for the
                ' rut column.
                Dim documentBsale As String = ""
                Dim clientNameBsale As String = Nombre_customer
                Dim clientAddressBsale As String = AtributosResponse.Address.ToString
                Dim clientCityBsale As String = ""
                If Not IsNothing(AtributosResponse.City) Then
                    clientCityBsale = AtributosResponse.City.ToString
                End If
                Dim pdfBsale As String = AtributosResponse.UrlPdf.ToString
                Dim xmlBsale As String = AtributosResponse.UrlXml.ToString
                Dim dateStampedBpO As String = AtributosResponse.GenerationDate
                Dim dateTimeLocal As DateTime
                dateTimeLocal = UnixTimestampToDateTime(Long.Parse(dateStampedBpO))
                Dim dateStampedBp As String = dateTimeLocal.ToString("yyyy-MM-dd HH:mm", System.Globalization.CultureInfo.InvariantCulture)
                Dim userId As String = MDIParent1.UserID_lbl.Text
                Dim cliente_name As String = customer_name
                Dim plat_form As Integer = 1
                Dim status As Integer = 1
                Dim netAmountBsale As Double = AtributosResponse.NetAmount
                Dim taxAmountBsale As Double = AtributosResponse.TaxAmount

                Dim sql_command_cbsale As New MySqlConnector.MySqlCommand
                sql_command_cbsale.CommandText = "insert into Bsale_request ( id_bsale, href, folio, document_type_id,subtotal_amount,tax, total_amount, sale_order_id, request, response,
                                                   rut, client_name, client_address, client_city, pdf_url, xml_url, date_stamped , date_created, user_id,
                                                   plataforma, status,reference_order_number)
                                                    values (@id_bsale,@href,@folio,@document_type_id,@subtotal_amount,@tax,@total_amount,@sale_order_id,
                                                    @request,@response,@rut,@client_name,@client_address,@client_city,
                                                    @pdf_url,@xml_url,@date_stamped,NOW(),@user_id,@plataforma,@status,@reference_order_number);"
                sql_command_cbsale.Parameters.AddWithValue("@id_bsale", idBsale)
                sql_command_cbsale.Parameters.AddWithValue("@href", hrefBsale)
                sql_command_cbsale.Parameters.AddWithValue("@folio", folioBsale)
                sql_command_cbsale.Parameters.AddWithValue("@document_type_id", docTypeIdBsale)
                sql_command_cbsale.Parameters.AddWithValue("@subtotal_amount", netAmountBsale)
                sql_command_cbsale.Parameters.AddWithValue("@tax", taxAmountBsale)
                sql_command_cbsale.Parameters.AddWithValue("@total_amount", totalAmountBsale)
                sql_command_cbsale.Parameters.AddWithValue("@sale_order_id", sale_order_id)
                sql_command_cbsale.Parameters.AddWithValue("@request", requestBsaleS)
                sql_command_cbsale.Parameters.AddWithValue("@response", responseBsaleS)
                ' The RUT is stored as received. Unlike the boleta paths, no hyphen is inserted
                ' here.
                sql_command_cbsale.Parameters.AddWithValue("@rut", RUT)
                sql_command_cbsale.Parameters.AddWithValue("@client_name", clientNameBsale)
                sql_command_cbsale.Parameters.AddWithValue("@client_address", clientAddressBsale)
                sql_command_cbsale.Parameters.AddWithValue("@client_city", clientCityBsale & " ")
                sql_command_cbsale.Parameters.AddWithValue("@pdf_url", pdfBsale)
                sql_command_cbsale.Parameters.AddWithValue("@xml_url", xmlBsale)
                sql_command_cbsale.Parameters.AddWithValue("@date_stamped", dateStampedBp)
                sql_command_cbsale.Parameters.AddWithValue("@user_id", userId)
                sql_command_cbsale.Parameters.AddWithValue("@plataforma", cliente_name)
                sql_command_cbsale.Parameters.AddWithValue("@status", plat_form)
                sql_command_cbsale.Parameters.AddWithValue("@reference_order_number", reference_order_number)
                ' The insert's outcome is not checked before True is returned.
                _InsertUpdateData(sql_command_cbsale)
                Facturar_ML_FACTURA = True
                mensaje = "Timbrado correctamente Folio: " & folioBsale

            Else
                Facturar_ML_FACTURA = False
                mensaje = "error en el timbrado"
            End If

        Catch ex As Exception
            mensaje = ex.ToString
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Issues a Paris order's document from the vw_paris_detail view, keyed by shipping_id_number.
    ''' Price, product and address come from the view, not from parameters. Orders marked "factura"
    ''' are refused before any API call. Every other order is issued as type 22 with either the
    ''' view's document id or a generic code. Credentials come from get_credentials_bsale with
    ''' environment 1.
    ''' </summary>
    Function Facturar_All_Paris(sale_order_id, shipping_id_number, reference_order_number, quantity, seller_sku, customer_name, ByRef mensaje, ByRef type_doc) As Boolean

        Try
            Dim emisor_type = ""
            Dim boleta_factura = ""
            Dim tipo_doc_id As String
            Dim doc_id As String
            Dim customer_doc_id As String

            Dim sql_command_code As New MySqlConnector.MySqlCommand
            sql_command_code.CommandText = "select * from vw_paris_detail where shipping_id_number = @shipping_id_number;"
            sql_command_code.Parameters.AddWithValue("@shipping_id_number", shipping_id_number)
            Dim dt_codRutDv As DataTable = _GetDataTable(sql_command_code)
            ' The first row of the view is the only one used, even if the shipping id matches
            ' several rows.
            If Not IsNothing(dt_codRutDv) Then

                boleta_factura = dt_codRutDv.Rows(0)("document_type").ToString
                doc_id = dt_codRutDv.Rows(0)("document_id").ToString

                ' The comparison is case-insensitive, so "Boleta" and "BOLETA" also take this
                ' branch. An empty document_id falls back to a generic code.
                If boleta_factura = "boleta" Then

                    If Not String.IsNullOrEmpty(doc_id) Then
                        customer_doc_id = doc_id
                    Else
                        customer_doc_id = "666666666"
                    End If
                    tipo_doc_id = "22"
                    type_doc = CInt(tipo_doc_id)

                ElseIf boleta_factura = "factura" Then
                    ' Both factura branches return False with the same message, so nothing is
                    ' issued for a factura. type_doc is still set before returning.
                    If Not String.IsNullOrEmpty(doc_id) Then
                        customer_doc_id = doc_id
                        tipo_doc_id = "5"
                        mensaje = "  Falta validar rut de empresa "
                        type_doc = CInt(tipo_doc_id)
                        Return False
                    Else
                        customer_doc_id = ""
                        mensaje = "  Falta validar rut de empresa "
                        type_doc = CInt(tipo_doc_id)
                        Return False
                    End If

                Else
                    ' Any document_type other than boleta or factura, including an empty one, is
                    ' issued as a boleta to the generic code.
                    customer_doc_id = "666666666"
                    tipo_doc_id = "22"
                    type_doc = CInt(tipo_doc_id)
                End If

                ' Assigning the text to a Double converts it at runtime. An empty or NULL price
                ' throws and the call returns False through the Catch.
                Dim price As Double = dt_codRutDv.Rows(0)("price").ToString
                Dim product_name As String = dt_codRutDv.Rows(0)("product_name").ToString
                Dim billing_state As String = dt_codRutDv.Rows(0)("billingAddress_stateCode").ToString
                Dim billing_city As String = dt_codRutDv.Rows(0)("billingAddress_city").ToString
                Dim shipping_address As String = dt_codRutDv.Rows(0)("shipping_address").ToString
                ' cost and count_items are converted straight from the row's Object. A DBNull in
                ' either throws.
                Dim shipping_cost As Double = dt_codRutDv.Rows(0)("cost")
                Dim count_items As Integer = dt_codRutDv.Rows(0)("count_items")
                Dim nombre_customer As String = dt_codRutDv.Rows(0)("shipping_recipient").ToString

                ' String.Replace is ordinal and ignores Option Compare, so only the exact text
                ' "O'" is removed. For example, "O'XYZ" becomes "XYZ".
                billing_state = billing_state.Replace("O'", "")
                ' Inserts a hyphen before the last character. For example, "123456785" becomes
                ' "12345678-5". A value that already contains a hyphen gets a second one.
                customer_doc_id = customer_doc_id.Substring(0, customer_doc_id.Length - 1) & "-" & customer_doc_id.Substring(customer_doc_id.Length - 1, 1)

                Dim client_bsale As New Boletinar.model.Client

                ' Every path that reaches this point has tipo_doc_id "22", because the factura
                ' branch has already returned. The person client is therefore the one built.
                If tipo_doc_id = "22" Then
                    client_bsale.Code = customer_doc_id
                    client_bsale.FirstName = nombre_customer
                    client_bsale.LastName = ""
                    client_bsale.City = billing_city
                    client_bsale.Company = ""
                    client_bsale.Municipality = billing_state
                    client_bsale.Activity = ""
                    client_bsale.Address = shipping_address
                    client_bsale.Email = ""
                    client_bsale.IsForeigner = 0
                    client_bsale.CompanyOrPerson = 0
                Else
                    client_bsale.Code = customer_doc_id
                    client_bsale.FirstName = nombre_customer
                    client_bsale.LastName = ""
                    client_bsale.City = billing_city
                    client_bsale.Company = ""
                    client_bsale.Municipality = ""
                    client_bsale.Activity = ""
                    client_bsale.Address = dt_codRutDv.Rows(0)("shipping_address").ToString
                    client_bsale.Email = ""
                    client_bsale.IsForeigner = 0
                    client_bsale.CompanyOrPerson = 1
                End If

                Dim sql_command_date As New MySqlConnector.MySqlCommand
                ' The database's now() is read, but date_now is replaced a few steps later, so the
                ' emission time comes from the local clock.
                sql_command_date.CommandText = " select now() as now;"
                Dim dt_date As DataTable = _GetDataTable(sql_command_date)
                Dim date_now As String
                If Not IsNothing(dt_date) Then
                    date_now = dt_date.Rows(0)("now").ToString
                Else
                    date_now = DateTime.Now.ToString()
                End If

                Dim date_local As DateTime = DateTime.Now()
                ' One hour is subtracted here and another after parsing, so the emission date is
                ' two hours before now. For example, a local time of 15:00 is sent as 13:00. The
                ' 14400-second shift used by the other functions is not applied.
                date_local = date_local.AddHours(-1)
                date_now = date_local.ToString()
                Dim fecha = DateTimeOffset.Parse(date_now)
                fecha = fecha.AddHours(-1)
                Dim unixFecha As Integer = fecha.ToUnixTimeSeconds()

                Dim ROOT_BSALE_FACT As New Boletinar.model.Root
                ROOT_BSALE_FACT.DocumentTypeId = tipo_doc_id
                ROOT_BSALE_FACT.OfficeId = "1"
                ROOT_BSALE_FACT.EmissionDate = unixFecha
                ROOT_BSALE_FACT.ExpirationDate = unixFecha
                ROOT_BSALE_FACT.Client = client_bsale

                Dim detail_list_bsale As New List(Of Boletinar.model.Detail)
                Dim detail As New Boletinar.model.Detail

                Dim totalcalculado As Double = price / 1.19
                detail.NetUnitValue = totalcalculado
                detail.Quantity = quantity
                detail.TaxId = "[1]"
                detail.Sku = seller_sku
                detail.Comment = sale_order_id & "_" & reference_order_number & "_" & product_name
                detail.Discount = 0
                detail_list_bsale.Add(detail)

                ' The payment starts from the view's gross price times the quantity parameter.
                Dim total_con_envio As Double = price * quantity
                Dim detail_envio_total As Double

                If shipping_cost > 0 Then
                    Dim detail_envio As New Boletinar.model.Detail
                    Dim envio As Double

                    ' With several items sharing one shipment, the shipping line carries this
                    ' item's share. For example, a cost of 3000 over 3 items gives 1000 / 1.19 ≈
                    ' 840.34 net. A single item keeps the whole cost.
                    If count_items > 1 Then
                        envio = (shipping_cost / count_items) / 1.19
                    Else
                        envio = shipping_cost / 1.19
                    End If

                    detail_envio.NetUnitValue = envio
                    detail_envio.Quantity = 1
                    detail_envio.TaxId = "[1]"
                    detail_envio.Comment = "Costo de envio"
                    detail_envio.Discount = 0
                    detail_list_bsale.Add(detail_envio)
                    ' The payment adds the full shipping cost from the view.
                    total_con_envio = total_con_envio + shipping_cost
                End If

                ROOT_BSALE_FACT.Details = detail_list_bsale
                Dim paymentsBsale As New List(Of Boletinar.model.Payment)
                Dim paymentBsale As New Boletinar.model.Payment
                paymentBsale.RecordDate = unixFecha
                paymentBsale.Amount = total_con_envio
                ' Payment type 10 is fixed for Paris orders.
                paymentBsale.PaymentTypeId = 10
                paymentsBsale.Add(paymentBsale)

                ROOT_BSALE_FACT.Payments = paymentsBsale
                ROOT_BSALE_FACT.SalesId = customer_name & "-" & sale_order_id
                ROOT_BSALE_FACT.declareSii = 1

                Dim token As String = ""
                Dim endpoint As String = ""
                ' Environment 1 selects the production token. The URL comes from
                ' ENDPOINT_BSALE_URL, the same key the other issuing functions read directly.
                get_credentials_bsale(endpoint, token, 1)

                Dim jsonBsalePT As String = Newtonsoft.Json.JsonConvert.SerializeObject(ROOT_BSALE_FACT)
                Dim baseUrlBsale As String = endpoint
                Dim clientBsaleP As New RestSharp.RestClient(baseUrlBsale)
                clientBsaleP.Timeout = -1

                Dim requestBsale As New RestSharp.RestRequest(RestSharp.Method.POST)
                requestBsale.AddHeader("access_token", token)
                requestBsale.AddParameter("application/json", jsonBsalePT, RestSharp.ParameterType.RequestBody)
                Dim responseBsale As RestSharp.IRestResponse = clientBsaleP.Execute(requestBsale)

                Dim rescontent As String = responseBsale.Content
                Dim content = rescontent.ToString
                Dim AtributosResponse = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Boletinar.model.AtributosResponse)(rescontent)

                ' Success again depends only on the response's Error being Nothing.
                If IsNothing(AtributosResponse.Error) Then
                    Dim idBsale As String = AtributosResponse.Id.ToString
                    Dim hrefBsale As String = AtributosResponse.Href.ToString
                    Dim folioBsale As String = AtributosResponse.Number.ToString
                    Dim docTypeIdBsale As Integer = AtributosResponse.DocumentType.Id
                    Dim totalAmountBsale As Double = AtributosResponse.TotalAmount
                    Dim requestBsaleS As String = jsonBsalePT.ToString
                    Dim responseBsaleS As String = content.ToString
                    Dim documentBsale As String = customer_doc_id
                    Dim clientNameBsale As String = nombre_customer
                    Dim clientAddressBsale As String = AtributosResponse.Address.ToString
                    ' City is read without a Nothing guard here. A response without a city throws,
                    ' and the call returns False even though the document was already issued.
                    Dim clientCityBsale As String = AtributosResponse.City.ToString
                    Dim pdfBsale As String = AtributosResponse.UrlPdf.ToString
                    Dim xmlBsale As String = AtributosResponse.UrlXml.ToString
                    Dim dateStampedBpO As String = AtributosResponse.GenerationDate
                    Dim dateTimeLocal As DateTime
                    dateTimeLocal = UnixTimestampToDateTime(Long.Parse(dateStampedBpO))
                    Dim dateStampedBp As String = dateTimeLocal.ToString("yyyy-MM-dd HH:mm", System.Globalization.CultureInfo.InvariantCulture)
                    Dim userId As String = MDIParent1.UserID_lbl.Text
                    Dim cliente_name As String = customer_name
                    Dim plat_form As Integer = 1
                    Dim status As Integer = 1
                    Dim netAmountBsale As Double = AtributosResponse.NetAmount
                    Dim taxAmountBsale As Double = AtributosResponse.TaxAmount

                    Dim sql_command_cbsale As New MySqlConnector.MySqlCommand
                    sql_command_cbsale.CommandText = "insert into Bsale_request ( id_bsale, href, folio, document_type_id,subtotal_amount,tax, total_amount, sale_order_id, request, response,
                                                   rut, client_name, client_address, client_city, pdf_url, xml_url, date_stamped , date_created, user_id,
                                                   plataforma, status,reference_order_number)
                                                    values (@id_bsale,@href,@folio,@document_type_id,@subtotal_amount,@tax,@total_amount,@sale_order_id,
                                                    @request,@response,@rut,@client_name,@client_address,@client_city,
                                                    @pdf_url,@xml_url,@date_stamped,NOW(),@user_id,@plataforma,@status,@reference_order_number);"
                    sql_command_cbsale.Parameters.AddWithValue("@id_bsale", idBsale)
                    sql_command_cbsale.Parameters.AddWithValue("@href", hrefBsale)
                    sql_command_cbsale.Parameters.AddWithValue("@folio", folioBsale)
                    sql_command_cbsale.Parameters.AddWithValue("@document_type_id", docTypeIdBsale)
                    sql_command_cbsale.Parameters.AddWithValue("@subtotal_amount", netAmountBsale)
                    sql_command_cbsale.Parameters.AddWithValue("@tax", taxAmountBsale)
                    sql_command_cbsale.Parameters.AddWithValue("@total_amount", totalAmountBsale)
                    sql_command_cbsale.Parameters.AddWithValue("@sale_order_id", sale_order_id)
                    sql_command_cbsale.Parameters.AddWithValue("@request", requestBsaleS)
                    sql_command_cbsale.Parameters.AddWithValue("@response", responseBsaleS)
                    sql_command_cbsale.Parameters.AddWithValue("@rut", documentBsale)
                    sql_command_cbsale.Parameters.AddWithValue("@client_name", clientNameBsale)
                    sql_command_cbsale.Parameters.AddWithValue("@client_address", clientAddressBsale)
                    sql_command_cbsale.Parameters.AddWithValue("@client_city", clientCityBsale)
                    sql_command_cbsale.Parameters.AddWithValue("@pdf_url", pdfBsale)
                    sql_command_cbsale.Parameters.AddWithValue("@xml_url", xmlBsale)
                    sql_command_cbsale.Parameters.AddWithValue("@date_stamped", dateStampedBp)
                    sql_command_cbsale.Parameters.AddWithValue("@user_id", userId)
                    sql_command_cbsale.Parameters.AddWithValue("@plataforma", cliente_name)
                    sql_command_cbsale.Parameters.AddWithValue("@status", plat_form)
                    sql_command_cbsale.Parameters.AddWithValue("@reference_order_number", reference_order_number)
                    _InsertUpdateData(sql_command_cbsale)
                    Facturar_All_Paris = True
                    mensaje = "Timbrado correctamente Folio: " & folioBsale
                Else
                    Facturar_All_Paris = False
                    mensaje = "error en el timbrado bsale"
                End If
                ' Returns the value set in whichever branch ran, so False with the bsale error
                ' message, or True with the folio.
                Return Facturar_All_Paris
            Else
                ' No row in the view for that shipping id means nothing is sent to the API.
                mensaje = "no se hay registro que coincida en la base de datos "
                Return False
            End If
        Catch ex As Exception
            mensaje = ex.ToString
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Issues a full credit note against the document recorded for sale_order_id. It reads the
    ''' Bsale_request row joined with the order detail, asks the API for the original document's
    ''' detail lines, and posts a Type 1 return without price adjustment against the first line. It
    ''' then fetches the generated credit note for its folio and files, and records it. motivo is
    ''' overwritten with the motive the API echoes back. Address_city and shipp_address supply the
    ''' client data.
    ''' </summary>
    Function Nota_Credito_Total(sale_order_id, reference_order_number, customer_name, ByRef customer_id, ByRef mensaje, ByRef motivo, ByRef type_doc, ByRef Address_city, ByRef shipp_address) As Boolean
        ' This initial text is replaced on every path inside the Try, so callers never receive it.
        mensaje = "deshabilitada"

        Dim sql_command As New MySqlConnector.MySqlCommand
        Dim sql_command_pcg_request As New MySqlConnector.MySqlCommand
        ' Credit notes written below go into the same table under the same sale_order_id, so after
        ' an earlier credit note the join can match several rows. Only the first row returned is
        ' used, and there is no ORDER BY.
        sql_command.CommandText = "select bsr.sale_order_id,bsr.reference_order_number,bsr.id_bsale,bsr.folio, bsr.subtotal_amount as subtotal_tim,bsr.tax as iva_tim,bsr.total_amount as Total_tim, bsr.client_name, bsr.rut , sod.quantity,sod.shipping_cost,sod.unit_price_tax_exc as Precio_venta from Bsale_request as bsr inner join sale_order_detail as sod on sod.sale_order_id=bsr.sale_order_id where bsr.sale_order_id = @sale_order_id;"
        sql_command.Parameters.AddWithValue("@sale_order_id", sale_order_id)
        Try
            ''binnear las facturas para el caso del la cantidad y variables para hacer la NC 
            Dim dataTable_consulta_Bsale_N_C As DataTable = _GetDataTable(sql_command)
            If Not IsNothing(dataTable_consulta_Bsale_N_C) Then

                Dim referen_order_number As String = dataTable_consulta_Bsale_N_C.Rows(0)("reference_order_number").ToString
                Dim id_bsale As String = dataTable_consulta_Bsale_N_C.Rows(0)("id_bsale").ToString
                Dim sale_order_id_bsale As String = dataTable_consulta_Bsale_N_C.Rows(0)("sale_order_id").ToString
                ' Precio_venta comes from unit_price_tax_exc, a net price, and is converted from
                ' its text form. NULL makes this throw.
                Dim Precio_venta As Double = dataTable_consulta_Bsale_N_C.Rows(0)("Precio_venta").ToString
                Dim shipping_Cost As Double
                ' Shipping is treated as 0 when it is NULL or empty. Otherwise it is converted
                ' from the column value directly.
                If IsDBNull(dataTable_consulta_Bsale_N_C.Rows(0)("shipping_cost")) OrElse String.IsNullOrEmpty(dataTable_consulta_Bsale_N_C.Rows(0)("shipping_cost").ToString()) Then
                    shipping_Cost = 0
                Else
                    shipping_Cost = Convert.ToDouble(dataTable_consulta_Bsale_N_C.Rows(0)("shipping_cost"))
                End If
                Dim Property_A As Double = 0

                ' A NULL quantity cannot convert to Integer and throws.
                Dim cantidad As Integer = dataTable_consulta_Bsale_N_C.Rows(0)("quantity")
                Dim folio As Object = dataTable_consulta_Bsale_N_C.Rows(0)("folio")
                Dim subtotal As Object = dataTable_consulta_Bsale_N_C.Rows(0)("subtotal_tim")
                Dim iva As Object = dataTable_consulta_Bsale_N_C.Rows(0)("iva_tim")
                ' total_tim stays an Object, so the subtraction that uses it later is evaluated
                ' with late binding at runtime.
                Dim total_tim As Object = dataTable_consulta_Bsale_N_C.Rows(0)("Total_tim")
                Dim userID As String = MDIParent1.UserID_lbl.Text
                Dim rut As String = dataTable_consulta_Bsale_N_C.Rows(0)("rut").ToString
                Dim Client_Name_c As String = dataTable_consulta_Bsale_N_C.Rows(0)("client_name").ToString
                Dim Address_city_c As String = Address_city
                Dim Client_address_c As String = shipp_address
                Dim Client_address_ As String = ""
                Dim Client_address_shipp_m As String = ""
                ''*** consultar a la api el detalles del documento para sacar el detail_id 
                Dim token As String = ""
                Dim endpoint As String = ""

                ' Credit notes use ENDPOINT_BSALE_URL_BASE, not the document-creation URL. The
                ' paths below are appended to it with no separator, so the base must end in "/" to
                ' form "…/documents/123/details.json".
                get_credentials_bsale_base(endpoint, token, 1)
                Dim id_str As String = id_bsale
                Dim threadUrl As String = endpoint &
                                 "documents/" & id_str & "/details.json"

                Dim client_deta_doc = New RestSharp.RestClient(threadUrl)
                client_deta_doc.Timeout = -1

                Dim request_deta_doc = New RestSharp.RestRequest(RestSharp.Method.GET)
                request_deta_doc.AddHeader("access_token", token)
                request_deta_doc.AddHeader("Accept", "application/json")
                ' A GET for the original document's detail lines. Their ids are required to
                ' reference the lines in the return.
                Dim response_deta_doc As RestSharp.IRestResponse = client_deta_doc.Execute(request_deta_doc)
                Dim resOutput As String = response_deta_doc.Content
                Dim responseDetaDoc As String = resOutput.ToString
                Dim transaction_ok_dtadoc As Boolean = False
                Dim Response_MD As Response_detail_doc.Model.ResponseDetailDoc = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Response_detail_doc.Model.ResponseDetailDoc)(resOutput)

                ' Only an Error in the response sends control to the logging branch. An empty
                ' Items list passes this check and then throws at the next index.
                If IsNothing(Response_MD.Error) Then

                    ' The credit-note date is the current instant in UTC seconds, with no
                    ' four-hour shift, unlike the invoice emission dates.
                    Dim fecha_NC As String = DateTime.Now.ToString()
                    Dim fecha_NCnix = DateTimeOffset.Parse(fecha_NC)
                    Dim unixFecha_NC As Integer = fecha_NCnix.ToUnixTimeSeconds()
                    Dim emission_NC As Integer = unixFecha_NC
                    Dim Items_list_detail As List(Of Response_detail_doc.Model.Item) = Response_MD.Items
                    ' Uses the first detail line. In documents issued by this module that is the
                    ' product line, because shipping is always added after it.
                    Dim document_detail_id As Integer = Items_list_detail(0).Id
                    Dim Root_NC As New NotaCredito.Model.Root_NC
                    Root_NC.DocumentTypeId = type_doc.ToString
                    Root_NC.OfficeId = 1
                    Root_NC.ReferenceDocumentId = id_bsale
                    Root_NC.EmissionDate = emission_NC
                    Root_NC.PriceListId = 0
                    Root_NC.Motive = motivo
                    Root_NC.DeclareSii = 1
                    Root_NC.PriceAdjustment = 0
                    Root_NC.EditTexts = 0
                    ' Type 1 with PriceAdjustment 0 is what distinguishes this return from
                    ' Nota_Credito_Parcial, which sends Type 2 with PriceAdjustment 1.
                    Root_NC.Type = 1
                    ' Worked example: total 13900, shipping 2000, net price 10000, quantity 1
                    ' gives (13900 − 2000 − 10000) / 1.19 ≈ 1596.64. This value is used as both
                    ' unit value and payment amount.
                    Property_A = (total_tim - shipping_Cost - Precio_venta * cantidad) / 1.19

                    Dim Detail_Con As New NotaCredito.Model.Detail_Concpt
                    Detail_Con.DocumentDetailId = document_detail_id
                    ' The original quantity is credited at UnitValue Property_A. The payment
                    ' amount below is Property_A itself, not multiplied by the quantity.
                    Detail_Con.Quantity = cantidad
                    Detail_Con.UnitValue = Property_A

                    Dim Detail_Con_list As New List(Of NotaCredito.Model.Detail_Concpt)
                    Detail_Con_list.Add(Detail_Con)
                    Root_NC.Details = Detail_Con_list

                    Dim Client_NC As New NotaCredito.Model.Client_NC
                    Client_NC.code = rut
                    Client_NC.firstName = Client_Name_c

                    Client_NC.lastName = ""
                    Client_NC.city = Address_city_c
                    Client_NC.company = ""
                    Client_NC.municipality = ""
                    Client_NC.activity = ""
                    Client_NC.address = Client_address_c
                    Client_NC.email = ""
                    Client_NC.isForeigner = 0
                    Client_NC.companyOrPerson = 0
                    Root_NC.client = Client_NC

                    Dim paymentTypeId As Integer
                    If customer_id = 27 Then
                        paymentTypeId = 1
                    Else
                        paymentTypeId = 1
                    End If

                    Dim payments_NC As New NotaCredito.Model.Payment_NC
                    payments_NC.recordDate = unixFecha_NC
                    payments_NC.amount = Property_A
                    payments_NC.paymentTypeId = paymentTypeId
                    payments_NC.documentTypeId = type_doc.ToString

                    Dim payments_NC_list As New List(Of NotaCredito.Model.Payment_NC)
                    payments_NC_list.Add(payments_NC)
                    Root_NC.payments = payments_NC_list
                    Dim jsonNC As String = Newtonsoft.Json.JsonConvert.SerializeObject(Root_NC)

                    ' The credentials are read again with the same key and environment, so
                    ' endpoint and token keep the values loaded above.
                    get_credentials_bsale_base(endpoint, token, 1)
                    threadUrl = endpoint & "returns.json"
                    client_deta_doc = New RestSharp.RestClient(threadUrl)
                    client_deta_doc.Timeout = -1
                    request_deta_doc = New RestSharp.RestRequest(RestSharp.Method.POST)
                    request_deta_doc.AddHeader("access_token", token)
                    request_deta_doc.AddParameter("application/json", jsonNC, RestSharp.ParameterType.RequestBody)
                    response_deta_doc = client_deta_doc.Execute(request_deta_doc)
                    resOutput = response_deta_doc.Content
                    responseDetaDoc = resOutput.ToString
                    transaction_ok_dtadoc = False
                    ' The returns response is parsed into its own model. responseDetaDoc now holds
                    ' this response text, not the earlier details text.
                    Dim Response_NC = Newtonsoft.Json.JsonConvert.DeserializeObject(Of NotaCredito.Model.Root_NotaCred)(resOutput)

                    If IsNothing(Response_NC.Error) Then

                        Dim idNC As String = Response_NC.id.ToString
                        Dim hrefNC As String = Response_NC.href.ToString
                        Dim codeNC As String = Response_NC.code.ToString
                        Dim returnDateNC As String = Response_NC.returnDate
                        Dim dateTimeLocal As DateTime
                        dateTimeLocal = UnixTimestampToDateTime(Long.Parse(returnDateNC))
                        Dim stringDateNC As String = dateTimeLocal.ToString("yyyy-MM-dd HH:mm", System.Globalization.CultureInfo.InvariantCulture)
                        ' motivo is ByRef, so the caller receives the motive text the API stored
                        ' for the return.
                        motivo = Response_NC.motive.ToString
                        Dim documentTypeIdNC As Integer = Response_NC.type
                        Dim amount_total_NC As Double = Response_NC.amount
                        Dim responseNC_Req As String = jsonNC.ToString
                        Dim responseNCStr As String = responseDetaDoc.ToString
                        Dim names_for_save As String = customer_name
                        Dim status_nc As Integer = 1
                        ' The return response nests the generated credit-note document. Its id
                        ' drives the next GET, which retrieves the folio and file URLs.
                        Dim document_id_NC As String = Response_NC.credit_note.id.ToString


                        threadUrl = endpoint & "documents/" & document_id_NC & ".json"
                        client_deta_doc = New RestSharp.RestClient(threadUrl)
                        client_deta_doc.Timeout = -1
                        request_deta_doc = New RestSharp.RestRequest(RestSharp.Method.GET)
                        request_deta_doc.AddHeader("access_token", token)
                        request_deta_doc.AddHeader("Accept", "application/json")
                        response_deta_doc = client_deta_doc.Execute(request_deta_doc)
                        resOutput = response_deta_doc.Content
                        responseDetaDoc = resOutput.ToString

                        ' The credit-note document is parsed with the same model as an issued
                        ' boleta, since the fields read here (files, number, tax) share those
                        ' names.
                        Dim Response_NC_document_Fol = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Boletinar.model.AtributosResponse)(resOutput)

                        Dim Url_pdf As String = Response_NC_document_Fol.UrlPdf.ToString
                        Dim url_xml As String = Response_NC_document_Fol.UrlXml.ToString
                        Dim folio_String As Integer = Response_NC_document_Fol.Number
                        Dim tax_amount As Double = Response_NC_document_Fol.TaxAmount
                        ' The stored subtotal becomes the credit-note amount minus its tax. For
                        ' example, 1900 − 303 = 1597.
                        Property_A = amount_total_NC - tax_amount

                        Dim command2 As New MySqlConnector.MySqlCommand
                        command2.CommandText = "insert into Bsale_request ( id_bsale, href, folio, document_type_id, subtotal_amount,tax,total_amount, sale_order_id, request, response,
                                                   rut, client_name,client_address,client_city, pdf_url, xml_url, date_stamped , date_created, user_id,
                                                   plataforma, status,reference_order_number)
                                                    values (@id_bsale,@href,@folio,2,@subtotal_amount,@tax,@total_amount,@sale_order_id,
                                                    @request,@response,@rut,@client_name,@client_address,@client_city,
                                                    @pdf_url,@xml_url,@date_stamped,NOW(),@user_id,@plataforma,@status,@reference_order_number);"
                        command2.Parameters.AddWithValue("@id_bsale", document_id_NC)
                        command2.Parameters.AddWithValue("@href", hrefNC)
                        command2.Parameters.AddWithValue("@folio", folio_String)
                        command2.Parameters.AddWithValue("@subtotal_amount", Property_A)
                        command2.Parameters.AddWithValue("@tax", tax_amount)
                        command2.Parameters.AddWithValue("@total_amount", amount_total_NC)
                        command2.Parameters.AddWithValue("@sale_order_id", sale_order_id)
                        command2.Parameters.AddWithValue("@request", responseNC_Req)
                        command2.Parameters.AddWithValue("@response", responseNCStr)
                        command2.Parameters.AddWithValue("@rut", rut)
                        command2.Parameters.AddWithValue("@client_name", Client_Name_c)
                        command2.Parameters.AddWithValue("@client_address", Client_address_c)
                        command2.Parameters.AddWithValue("@client_city", Address_city_c)
                        command2.Parameters.AddWithValue("@pdf_url", Url_pdf)
                        command2.Parameters.AddWithValue("@xml_url", url_xml)
                        command2.Parameters.AddWithValue("@date_stamped", stringDateNC)
                        command2.Parameters.AddWithValue("@user_id", userID)
                        command2.Parameters.AddWithValue("@plataforma", names_for_save)
                        command2.Parameters.AddWithValue("@status", status_nc)
                        command2.Parameters.AddWithValue("@reference_order_number", reference_order_number)


                        ' Unlike the issuing functions, this function checks the insert's result,
                        ' but only to choose the message.
                        Dim is_insert As Boolean = _InsertUpdateData(command2)

                        ' Both outcomes return True because the credit note already exists at the
                        ' API. Only mensaje shows whether the local Bsale_request row was written.
                        If is_insert = True Then
                            transaction_ok_dtadoc = True
                            mensaje = "Timbrado correctamente Folio: " & folio_String
                        Else
                            transaction_ok_dtadoc = True
                            mensaje = "No Se guardo el registro, Timbrado correctamente Folio: " & folio_String
                        End If
                    Else

                        ' A failed return is logged to pcg_request with the raw response text, the
                        ' purchase and sale order ids, and the user. The caller gets False.
                        Dim Res_Error_NC_per As String = responseDetaDoc.ToString
                        transaction_ok_dtadoc = False
                        mensaje = "error en el timbrado bsale"
                        sql_command_pcg_request.CommandText = "insert into pcg_request( request_str, response_str, purchase_order_id, sale_order_id, date_created, source, user_id) values(@request_str ,@response_str,@purchase_order_id,@sale_order_id,now(),'Nota de Credito Bsale',@user_id );"
                        sql_command_pcg_request.Parameters.AddWithValue("@request_str", "Get Detail Documento  " & endpoint)
                        sql_command_pcg_request.Parameters.AddWithValue("@response_str", Res_Error_NC_per)
                        sql_command_pcg_request.Parameters.AddWithValue("@purchase_order_id", referen_order_number)
                        sql_command_pcg_request.Parameters.AddWithValue("@sale_order_id", sale_order_id_bsale)
                        sql_command_pcg_request.Parameters.AddWithValue("@user_id", userID)
                        _InsertUpdateData(sql_command_pcg_request)
                    End If
                    Nota_Credito_Total = transaction_ok_dtadoc
                Else
                    ' A failed details lookup is logged the same way. The message set here is then
                    ' replaced by the "No hay boleta relaciona" text before returning False.
                    Dim Detalle_Req_Sol As String = responseDetaDoc.ToString
                    transaction_ok_dtadoc = False
                    mensaje = "Error al consultar API conceptos del documento"
                    sql_command_pcg_request.CommandText = "insert into pcg_request( request_str, response_str, purchase_order_id, sale_order_id, date_created, source, user_id) values(@request_str ,@response_str,@purchase_order_id,@sale_order_id,now(),'Nota de Credito Bsale',@user_id );"
                    sql_command_pcg_request.Parameters.AddWithValue("@request_str", "Get Detail Documento  " & endpoint)
                    sql_command_pcg_request.Parameters.AddWithValue("@response_str", Detalle_Req_Sol)
                    sql_command_pcg_request.Parameters.AddWithValue("@purchase_order_id", referen_order_number)
                    sql_command_pcg_request.Parameters.AddWithValue("@sale_order_id", sale_order_id_bsale)
                    sql_command_pcg_request.Parameters.AddWithValue("@user_id", userID)
                    _InsertUpdateData(sql_command_pcg_request)
                    mensaje = "No hay boleta relaciona, no se puede crear NC"
                    Return transaction_ok_dtadoc
                End If
            Else
                ' No Bsale_request row joined to sale_order_detail for this order, so there is
                ' nothing to credit.
                mensaje = "No hay boleta relaciona, no se puede crear NC"
                Return False
            End If

        Catch ex As Exception
            mensaje = ex.ToString
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Issues a partial credit note against the second detail line of the recorded document. The
    ''' flow matches Nota_Credito_Total, but the return is Type 2 with PriceAdjustment 1 and a
    ''' quantity of 1. The payment type depends on customer_id, and the stored amounts are rounded.
    ''' The same row-lookup, logging and message rules apply.
    ''' </summary>
    Function Nota_Credito_Parcial(sale_order_id, reference_order_number, customer_name, ByRef customer_id, ByRef mensaje, ByRef motivo, ByRef type_doc, ByRef Address_city, ByRef shipp_address) As Boolean

        Dim sql_command As New MySqlConnector.MySqlCommand
        Dim sql_command_pcg_request As New MySqlConnector.MySqlCommand
        ' The same join as the full credit note. Earlier credit notes for the order also match,
        ' and only the first row returned is used.
        sql_command.CommandText = "select bsr.sale_order_id,bsr.reference_order_number,bsr.id_bsale,bsr.folio,bsr.subtotal_amount as subtotal_tim,bsr.tax as iva_tim,bsr.total_amount as Total_tim, bsr.client_name, bsr.rut , sod.quantity,sod.shipping_cost,sod.unit_price_tax_exc as Precio_venta from Bsale_request as bsr inner join sale_order_detail as sod    on sod.sale_order_id=bsr.sale_order_id where bsr.sale_order_id = @sale_order_id;"
        sql_command.Parameters.AddWithValue("@sale_order_id", sale_order_id)
        Try
            ''binnear las facturas para el caso del la cantidad y variables para hacer la NC 
            Dim dataTable_consulta_Bsale_N_C As DataTable = _GetDataTable(sql_command)
            If Not IsNothing(dataTable_consulta_Bsale_N_C) Then

                Dim referen_order_number As String = dataTable_consulta_Bsale_N_C.Rows(0)("reference_order_number").ToString
                Dim id_bsale As String = dataTable_consulta_Bsale_N_C.Rows(0)("id_bsale").ToString
                Dim sale_order_id_bsale As String = dataTable_consulta_Bsale_N_C.Rows(0)("sale_order_id").ToString
                Dim Precio_venta As Double = dataTable_consulta_Bsale_N_C.Rows(0)("Precio_venta").ToString
                ' Unlike the full version, shipping_cost has no DBNull guard. NULL converts to an
                ' empty string and throws.
                Dim shipping_Cost As Double = dataTable_consulta_Bsale_N_C.Rows(0)("shipping_cost").ToString
                Dim Property_A As Double = 0

                Dim cantidad As Integer = dataTable_consulta_Bsale_N_C.Rows(0)("quantity")
                Dim folio As Object = dataTable_consulta_Bsale_N_C.Rows(0)("folio")
                Dim subtotal As Object = dataTable_consulta_Bsale_N_C.Rows(0)("subtotal_tim")
                Dim iva As Object = dataTable_consulta_Bsale_N_C.Rows(0)("iva_tim")
                Dim total_tim As Object = dataTable_consulta_Bsale_N_C.Rows(0)("Total_tim")
                Dim userID As String = MDIParent1.UserID_lbl.Text
                Dim rut As String = dataTable_consulta_Bsale_N_C.Rows(0)("rut").ToString
                Dim Client_Name_c As String = dataTable_consulta_Bsale_N_C.Rows(0)("client_name").ToString
                Dim Address_city_c As String = Address_city
                Dim Client_address_c As String = shipp_address
                Dim Client_address_ As String = ""
                Dim Client_address_shipp_m As String = ""
                ''*** consultar a la api el detalles del documento para sacar el detail_id 
                Dim token As String = ""
                Dim endpoint As String = ""

                ' Reads the base URL and production token. Paths are appended to the base URL
                ' directly.
                get_credentials_bsale_base(endpoint, token, 1)
                Dim id_str As String = id_bsale
                Dim threadUrl As String = endpoint &
                                 "documents/" & id_str & "/details.json"

                Dim client_deta_doc = New RestSharp.RestClient(threadUrl)
                client_deta_doc.Timeout = -1

                Dim request_deta_doc = New RestSharp.RestRequest(RestSharp.Method.GET)
                request_deta_doc.AddHeader("access_token", token)
                request_deta_doc.AddHeader("Accept", "application/json")
                Dim response_deta_doc As RestSharp.IRestResponse = client_deta_doc.Execute(request_deta_doc)
                Dim resOutput As String = response_deta_doc.Content
                Dim responseDetaDoc As String = resOutput.ToString
                Dim transaction_ok_dtadoc As Boolean = False
                Dim Response_MD As Response_detail_doc.Model.ResponseDetailDoc = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Response_detail_doc.Model.ResponseDetailDoc)(resOutput)

                If IsNothing(Response_MD.Error) Then

                    Dim fecha_NC As String = DateTime.Now.ToString()
                    Dim fecha_NCnix = DateTimeOffset.Parse(fecha_NC)
                    Dim unixFecha_NC As Integer = fecha_NCnix.ToUnixTimeSeconds()
                    Dim emission_NC As Integer = unixFecha_NC
                    Dim Items_list_detail As List(Of Response_detail_doc.Model.Item) = Response_MD.Items
                    ' Index 1 is the second line of the original document. For documents issued
                    ' here, that is the shipping line added after the product. A one-line document
                    ' throws at this index and the call returns False with the exception text.
                    Dim document_detail_id As Integer = Items_list_detail(1).Id
                    Dim Root_NC As New NotaCredito.Model.Root_NC
                    Root_NC.DocumentTypeId = type_doc.ToString
                    Root_NC.OfficeId = 1
                    Root_NC.ReferenceDocumentId = id_bsale
                    Root_NC.EmissionDate = emission_NC
                    Root_NC.PriceListId = 0
                    Root_NC.Motive = motivo
                    Root_NC.DeclareSii = 1
                    ' PriceAdjustment 1 with Type 2 makes this a value adjustment on one line
                    ' rather than a full return.
                    Root_NC.PriceAdjustment = 1
                    Root_NC.EditTexts = 0
                    Root_NC.Type = 2
                    ' Same formula as the full credit note. For example, total 13900, shipping
                    ' 2000, net price 10000, quantity 1 gives ≈ 1596.64, which is credited as one
                    ' unit on the second line.
                    Property_A = (total_tim - shipping_Cost - Precio_venta * cantidad) / 1.19
                    Dim Detail_Con As New NotaCredito.Model.Detail_Concpt
                    Detail_Con.DocumentDetailId = document_detail_id
                    Detail_Con.Comment = "Ajuste costo de envio, segundo concepto"
                    Detail_Con.Quantity = 1
                    Detail_Con.UnitValue = Property_A

                    Dim Detail_Con_list As New List(Of NotaCredito.Model.Detail_Concpt)
                    Detail_Con_list.Add(Detail_Con)
                    Root_NC.Details = Detail_Con_list

                    Dim Client_NC As New NotaCredito.Model.Client_NC
                    Client_NC.code = rut
                    Client_NC.firstName = Client_Name_c
                    Client_NC.lastName = ""
                    Client_NC.city = Address_city_c
                    Client_NC.company = ""
                    Client_NC.municipality = ""
                    Client_NC.activity = ""
                    Client_NC.address = Client_address_c
                    Client_NC.email = ""
                    Client_NC.isForeigner = 0
                    Client_NC.companyOrPerson = 0
                    Root_NC.client = Client_NC

                    Dim paymentTypeId As Integer
                    ' customer_id is an Object compared with late binding. 27 selects payment type
                    ' 13; any other value selects 10.
                    If customer_id = 27 Then
                        paymentTypeId = 13
                    Else
                        paymentTypeId = 10
                    End If

                    Dim payments_NC As New NotaCredito.Model.Payment_NC
                    payments_NC.recordDate = unixFecha_NC
                    payments_NC.amount = Property_A
                    payments_NC.paymentTypeId = paymentTypeId
                    payments_NC.documentTypeId = type_doc.ToString

                    Dim payments_NC_list As New List(Of NotaCredito.Model.Payment_NC)
                    payments_NC_list.Add(payments_NC)
                    Root_NC.payments = payments_NC_list
                    Dim jsonNC As String = Newtonsoft.Json.JsonConvert.SerializeObject(Root_NC)

                    get_credentials_bsale_base(endpoint, token, 1)
                    threadUrl = endpoint & "returns.json"
                    client_deta_doc = New RestSharp.RestClient(threadUrl)
                    client_deta_doc.Timeout = -1
                    request_deta_doc = New RestSharp.RestRequest(RestSharp.Method.POST)
                    request_deta_doc.AddHeader("access_token", token)
                    request_deta_doc.AddParameter("application/json", jsonNC, RestSharp.ParameterType.RequestBody)
                    response_deta_doc = client_deta_doc.Execute(request_deta_doc)
                    resOutput = response_deta_doc.Content
                    responseDetaDoc = resOutput.ToString
                    transaction_ok_dtadoc = False
                    Dim Response_NC = Newtonsoft.Json.JsonConvert.DeserializeObject(Of NotaCredito.Model.Root_NotaCred)(resOutput)
                    If IsNothing(Response_NC.Error) Then
                        Dim idNC As String = Response_NC.id.ToString
                        Dim hrefNC As String = Response_NC.href.ToString
                        Dim codeNC As String = Response_NC.code.ToString
                        Dim returnDateNC As String = Response_NC.returnDate
                        Dim dateTimeLocal As DateTime
                        dateTimeLocal = UnixTimestampToDateTime(Long.Parse(returnDateNC))
                        Dim stringDateNC As String = dateTimeLocal.ToString("yyyy-MM-dd HH:mm", System.Globalization.CultureInfo.InvariantCulture)
                        motivo = Response_NC.motive.ToString
                        Dim documentTypeIdNC As Integer = Response_NC.type
                        Dim amount_total_NC As Double = Response_NC.amount

                        Dim responseNC_Req As String = jsonNC.ToString
                        Dim responseNCStr As String = responseDetaDoc.ToString
                        Dim names_for_save As String = customer_name
                        Dim status_nc As Integer = 1
                        Dim document_id_NC As String = Response_NC.credit_note.id.ToString


                        threadUrl = endpoint & "documents/" & document_id_NC & ".json"
                        client_deta_doc = New RestSharp.RestClient(threadUrl)
                        client_deta_doc.Timeout = -1
                        request_deta_doc = New RestSharp.RestRequest(RestSharp.Method.GET)
                        request_deta_doc.AddHeader("access_token", token)
                        request_deta_doc.AddHeader("Accept", "application/json")
                        response_deta_doc = client_deta_doc.Execute(request_deta_doc)
                        resOutput = response_deta_doc.Content
                        responseDetaDoc = resOutput.ToString

                        Dim Response_NC_document_Fol = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Boletinar.model.AtributosResponse)(resOutput)
                        Dim Url_pdf As String = Response_NC_document_Fol.UrlPdf.ToString
                        Dim url_xml As String = Response_NC_document_Fol.UrlXml.ToString
                        Dim folio_String As Integer = Response_NC_document_Fol.Number


                        ' Math.Round without a mode uses banker's rounding. For example, 1596.64
                        ' becomes 1597, and 1596.5 becomes 1596.
                        Property_A = Math.Round(Property_A, 0)

                        ' Tax is whatever remains of the API amount after the rounded net. For
                        ' example, an amount of 1900 with net 1597 gives 303.
                        Dim tax_amount As Double = amount_total_NC - Property_A
                        Dim command2 As New MySqlConnector.MySqlCommand
                        command2.CommandText = "insert into Bsale_request ( id_bsale, href, folio, document_type_id, subtotal_amount,tax,total_amount, sale_order_id, request, response,
                                                   rut, client_name,client_address,client_city, pdf_url, xml_url, date_stamped , date_created, user_id,
                                                   plataforma, status,reference_order_number)
                                                    values (@id_bsale,@href,@folio,@document_type_id,@subtotal_amount,@tax,@total_amount,@sale_order_id,
                                                    @request,@response,@rut,@client_name,@client_address,@client_city,
                                                    @pdf_url,@xml_url,@date_stamped,NOW(),@user_id,@plataforma,@status,@reference_order_number);"
                        command2.Parameters.AddWithValue("@id_bsale", document_id_NC)
                        command2.Parameters.AddWithValue("@href", hrefNC)
                        command2.Parameters.AddWithValue("@folio", folio_String)
                        ' Math.Abs stores the API's return type as a non-negative number.
                        command2.Parameters.AddWithValue("@document_type_id", Math.Abs(documentTypeIdNC))
                        command2.Parameters.AddWithValue("@subtotal_amount", Property_A)
                        command2.Parameters.AddWithValue("@tax", tax_amount)
                        command2.Parameters.AddWithValue("@total_amount", amount_total_NC)
                        command2.Parameters.AddWithValue("@sale_order_id", sale_order_id)
                        command2.Parameters.AddWithValue("@request", responseNC_Req)
                        command2.Parameters.AddWithValue("@response", responseNCStr)
                        command2.Parameters.AddWithValue("@rut", rut)
                        command2.Parameters.AddWithValue("@client_name", Client_Name_c)
                        command2.Parameters.AddWithValue("@client_address", Client_address_c)
                        command2.Parameters.AddWithValue("@client_city", Address_city_c)
                        command2.Parameters.AddWithValue("@pdf_url", Url_pdf)
                        command2.Parameters.AddWithValue("@xml_url", url_xml)
                        command2.Parameters.AddWithValue("@date_stamped", stringDateNC)
                        command2.Parameters.AddWithValue("@user_id", userID)
                        command2.Parameters.AddWithValue("@plataforma", names_for_save)
                        command2.Parameters.AddWithValue("@status", status_nc)
                        command2.Parameters.AddWithValue("@reference_order_number", reference_order_number)


                        Dim is_insert As Boolean = _InsertUpdateData(command2)

                        If is_insert = True Then
                            transaction_ok_dtadoc = True
                            mensaje = "Timbrado correctamente Folio: " & folio_String
                        Else
                            ' As in the full credit note, an unsaved row still returns True,
                            ' because the API has already issued the document.
                            transaction_ok_dtadoc = True
                            mensaje = "No Se guardo el registro, Timbrado correctamente Folio: " & folio_String
                        End If
                    Else

                        Dim Res_Error_NC_per As String = responseDetaDoc.ToString
                        transaction_ok_dtadoc = False
                        mensaje = "error en el timbrado bsale"
                        sql_command_pcg_request.CommandText = "insert into pcg_request( request_str, response_str, purchase_order_id, sale_order_id, date_created, source, user_id) values(@request_str ,@response_str,@purchase_order_id,@sale_order_id,now(),'Nota de Credito Bsale',@user_id );"
                        sql_command_pcg_request.Parameters.AddWithValue("@request_str", "Get Detail Documento  " & endpoint)
                        sql_command_pcg_request.Parameters.AddWithValue("@response_str", Res_Error_NC_per)
                        sql_command_pcg_request.Parameters.AddWithValue("@purchase_order_id", referen_order_number)
                        sql_command_pcg_request.Parameters.AddWithValue("@sale_order_id", sale_order_id_bsale)
                        sql_command_pcg_request.Parameters.AddWithValue("@user_id", userID)
                        _InsertUpdateData(sql_command_pcg_request)
                    End If
                    Nota_Credito_Parcial = transaction_ok_dtadoc
                Else
                    Dim Detalle_Req_Sol As String = responseDetaDoc.ToString

                    transaction_ok_dtadoc = False
                    mensaje = "Error al consultar API conceptos del documento"
                    sql_command_pcg_request.CommandText = "insert into pcg_request( request_str, response_str, purchase_order_id, sale_order_id, date_created, source, user_id) values(@request_str ,@response_str,@purchase_order_id,@sale_order_id,now(),'Nota de Credito Bsale',@user_id );"
                    sql_command_pcg_request.Parameters.AddWithValue("@request_str", "Get Detail Documento  " & endpoint)
                    sql_command_pcg_request.Parameters.AddWithValue("@response_str", Detalle_Req_Sol)
                    sql_command_pcg_request.Parameters.AddWithValue("@purchase_order_id", referen_order_number)
                    sql_command_pcg_request.Parameters.AddWithValue("@sale_order_id", sale_order_id_bsale)
                    sql_command_pcg_request.Parameters.AddWithValue("@user_id", userID)
                    _InsertUpdateData(sql_command_pcg_request)
                    mensaje = "No hay boleta relaciona, no se puede crear NC"
                    Return transaction_ok_dtadoc
                End If
            Else
                mensaje = "No hay boleta relaciona, no se puede crear NC"
                Return False
            End If

        Catch ex As Exception
            mensaje = ex.ToString
            Return False
        End Try


    End Function
    ''' <summary>
    ''' Issues a boleta for one Ripley order line read from m_ripleyorder by order_line_id. The
    ''' document type is fixed at 22 with a generic client code. Price, names and address come from
    ''' the row. Shipping comes from the row's shipping_price, and the quantity comes from the
    ''' quantity parameter.
    ''' </summary>
    Function Facturar_All_Ripley(sale_order_id, shipping_id_number, reference_order_number, quantity, seller_sku, customer_name, ByRef mensaje, ByRef type_doc) As Boolean

        Try
            Dim sql_command_code As New MySqlConnector.MySqlCommand
            sql_command_code.CommandText = "select * from m_ripleyorder where order_line_id = @order_line_id;"
            sql_command_code.Parameters.AddWithValue("@order_line_id", shipping_id_number)
            Dim dt_codRutDv As DataTable = _GetDataTable(sql_command_code)
            If Not IsNothing(dt_codRutDv) Then
                Dim boleta_factura = "boleta"
                Dim tipo_doc_id = "22"
                ' The code is fixed, so every Ripley document goes to the same generic client
                ' code. It gets its hyphen a few lines below.
                Dim customer_doc_id As String = "666666666"
                ' The unit price is converted from its text form. NULL or non-numeric values
                ' throw.
                Dim price As Double = dt_codRutDv.Rows(0)("unit_price").ToString
                Dim product_name As String = sale_order_id & "_" & reference_order_number & "_" & dt_codRutDv.Rows(0)("product_name").ToString
                ' Despite the names, billing_state holds the street address column and
                ' billing_street_address holds the state column. The client fields below follow
                ' the columns, not the names.
                Dim billing_state As String = dt_codRutDv.Rows(0)("billing_street_address_1")
                Dim billing_street_address As String = dt_codRutDv.Rows(0)("billing_state").ToString
                Dim billing_city As String = dt_codRutDv.Rows(0)("billing_city").ToString
                ' shipping_price is converted straight from the Object. A DBNull throws.
                Dim shipping_Cost As Double = dt_codRutDv.Rows(0)("shipping_price")
                Dim cantidad As Integer = dt_codRutDv.Rows(0)("quantity")
                Dim nombre_customer As String = dt_codRutDv.Rows(0)("billing_first_name").ToString & " " & dt_codRutDv.Rows(0)("billing_last_name").ToString
                ' Removes the exact text "O'" from the state column (ordinal String.Replace), as
                ' the Paris path does.
                billing_street_address = billing_street_address.Replace("O'", "")
                ' "666666666" becomes "66666666-6" by inserting a hyphen before the last
                ' character.
                customer_doc_id = customer_doc_id.Substring(0, customer_doc_id.Length - 1) & "-" & customer_doc_id.Substring(customer_doc_id.Length - 1, 1)
                Dim client_bsale As New Boletinar.model.Client


                ' tipo_doc_id is fixed at "22" above, so the person branch is the one that runs.
                If tipo_doc_id = "22" Then
                    client_bsale.Code = customer_doc_id
                    client_bsale.FirstName = dt_codRutDv.Rows(0)("billing_first_name").ToString
                    client_bsale.LastName = dt_codRutDv.Rows(0)("billing_last_name").ToString()
                    client_bsale.City = billing_city
                    client_bsale.Company = ""
                    client_bsale.Municipality = billing_street_address
                    client_bsale.Activity = ""
                    ' Address receives the street column (held in billing_state), and Municipality
                    ' receives the state column.
                    client_bsale.Address = billing_state
                    client_bsale.Email = ""
                    client_bsale.IsForeigner = 0
                    client_bsale.CompanyOrPerson = 0
                Else
                    client_bsale.Code = customer_doc_id
                    client_bsale.FirstName = nombre_customer
                    client_bsale.LastName = ""
                    client_bsale.City = billing_city
                    client_bsale.Company = ""
                    client_bsale.Municipality = ""
                    client_bsale.Activity = ""
                    client_bsale.Address = billing_state
                    client_bsale.Email = ""
                    client_bsale.IsForeigner = 0
                    client_bsale.CompanyOrPerson = 1
                End If

                ' The emission time is now in UTC seconds, parsed from the local string, with no
                ' four-hour shift.
                Dim date_now = DateTime.Now.ToString()
                Dim fecha = DateTimeOffset.Parse(date_now)
                Dim unixFecha As Integer = fecha.ToUnixTimeSeconds()

                Dim ROOT_BSALE_FACT As New Boletinar.model.Root
                ROOT_BSALE_FACT.DocumentTypeId = tipo_doc_id
                ROOT_BSALE_FACT.OfficeId = "1"
                ROOT_BSALE_FACT.EmissionDate = unixFecha
                ROOT_BSALE_FACT.ExpirationDate = unixFecha
                ROOT_BSALE_FACT.Client = client_bsale

                Dim detail_list_bsale As New List(Of Boletinar.model.Detail)
                Dim detail As New Boletinar.model.Detail
                ' The net unit price is the row's gross price divided by 1.19.
                Dim totalcalculado As Double = price / 1.19
                detail.NetUnitValue = totalcalculado
                detail.Quantity = quantity
                detail.TaxId = "[1]"
                detail.Sku = seller_sku
                detail.Comment = product_name
                detail.Discount = 0
                detail_list_bsale.Add(detail)

                ' The gross total uses the quantity parameter. The row's quantity column is read
                ' into cantidad but does not enter this sum.
                Dim total_price As Double = price * quantity
                If shipping_Cost > 0 Then
                    Dim detail_envio As New Boletinar.model.Detail
                    Dim envio As Double = shipping_Cost / 1.19
                    detail_envio.NetUnitValue = envio
                    detail_envio.Quantity = 1
                    detail_envio.TaxId = "[1]"

                    detail_envio.Comment = "Costo de envio"
                    detail_envio.Discount = 0
                    detail_list_bsale.Add(detail_envio)
                    ' Shipping is added gross to the payment, while its detail line carries
                    ' shipping / 1.19.
                    total_price = total_price + (shipping_Cost)
                Else
                End If
                ROOT_BSALE_FACT.Details = detail_list_bsale
                Dim paymentsBsale As New List(Of Boletinar.model.Payment)
                Dim paymentBsale As New Boletinar.model.Payment
                paymentBsale.RecordDate = unixFecha
                paymentBsale.Amount = total_price
                ' Payment type 10 is fixed, as for Paris.
                paymentBsale.PaymentTypeId = 10
                paymentsBsale.Add(paymentBsale)

                ROOT_BSALE_FACT.Payments = paymentsBsale
                ROOT_BSALE_FACT.SalesId = customer_name & "-" & sale_order_id
                ROOT_BSALE_FACT.declareSii = 1

                Dim resaleid As String
                Dim resaleHref As String
                Dim resbolefolio As String
                Dim restypeID As Integer
                Dim resnetamount As Double
                Dim reslineatax As Double
                Dim restotalamount As Double
                Dim resRequest As String
                Dim resResponse As String
                Dim cliente_rut As String
                Dim cliente_name As String
                Dim cliente_address As String
                Dim cliente_city As String
                Dim pdf As String
                Dim xml As String
                Dim generation_date As DateTime
                Dim generationDate As String
                Dim boletinardpo As String

                Dim token As String = ""
                Dim endpoint As String = ""
                ' Environment 1 loads the production token.
                get_credentials_bsale(endpoint, token, 1)

                Dim jsonBsalePT As String = Newtonsoft.Json.JsonConvert.SerializeObject(ROOT_BSALE_FACT)
                Dim baseUrlBsale As String = endpoint
                Dim clientBsaleP As New RestSharp.RestClient(baseUrlBsale)
                clientBsaleP.Timeout = -1

                Dim requestBsale As New RestSharp.RestRequest(RestSharp.Method.POST)
                requestBsale.AddHeader("access_token", token)
                requestBsale.AddParameter("application/json", jsonBsalePT, RestSharp.ParameterType.RequestBody)
                Dim responseBsale As RestSharp.IRestResponse = clientBsaleP.Execute(requestBsale)

                Dim rescontent As String = responseBsale.Content
                Dim content = rescontent.ToString
                Dim AtributosResponse = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Boletinar.model.AtributosResponse)(rescontent)

                If IsNothing(AtributosResponse.Error) Then
                    Dim idBsale As String = AtributosResponse.Id.ToString
                    Dim hrefBsale As String = AtributosResponse.Href.ToString
                    Dim folioBsale As String = AtributosResponse.Number.ToString
                    Dim docTypeIdBsale As Integer = AtributosResponse.DocumentType.Id
                    Dim totalAmountBsale As Double = AtributosResponse.TotalAmount
                    Dim requestBsaleS As String = jsonBsalePT.ToString
                    Dim responseBsaleS As String = content.ToString
                    Dim documentBsale As String = customer_doc_id
                    Dim clientNameBsale As String = nombre_customer
                    Dim clientAddressBsale As String = AtributosResponse.Address.ToString
                    ' City is read without a guard. A response lacking it throws after the
                    ' document was issued.
                    Dim clientCityBsale As String = AtributosResponse.City.ToString
                    Dim pdfBsale As String = AtributosResponse.UrlPdf.ToString
                    Dim xmlBsale As String = AtributosResponse.UrlXml.ToString
                    Dim dateStampedBpO As String = AtributosResponse.GenerationDate
                    Dim dateTimeLocal As DateTime
                    dateTimeLocal = UnixTimestampToDateTime(Long.Parse(dateStampedBpO))
                    Dim dateStampedBp As String = dateTimeLocal.ToString("yyyy-MM-dd HH:mm", System.Globalization.CultureInfo.InvariantCulture)

                    Dim userId As String = MDIParent1.UserID_lbl.Text
                    cliente_name = customer_name
                    Dim plat_form As Integer = 1
                    Dim status As Integer = 1
                    Dim netAmountBsale As Double = AtributosResponse.NetAmount
                    Dim taxAmountBsale As Double = AtributosResponse.TaxAmount

                    Dim sql_command_cbsale As New MySqlConnector.MySqlCommand
                    sql_command_cbsale.CommandText = "insert into Bsale_request ( id_bsale, href, folio, document_type_id,subtotal_amount,tax, total_amount, sale_order_id, request, response,
                                                   rut, client_name, client_address, client_city, pdf_url, xml_url, date_stamped , date_created, user_id,
                                                   plataforma, status,reference_order_number)
                                                    values (@id_bsale,@href,@folio,@document_type_id,@subtotal_amount,@tax,@total_amount,@sale_order_id,
                                                    @request,@response,@rut,@client_name,@client_address,@client_city,
                                                    @pdf_url,@xml_url,@date_stamped,NOW(),@user_id,@plataforma,@status,@reference_order_number);"
                    sql_command_cbsale.Parameters.AddWithValue("@id_bsale", idBsale)
                    sql_command_cbsale.Parameters.AddWithValue("@href", hrefBsale)
                    sql_command_cbsale.Parameters.AddWithValue("@folio", folioBsale)
                    sql_command_cbsale.Parameters.AddWithValue("@document_type_id", docTypeIdBsale)
                    sql_command_cbsale.Parameters.AddWithValue("@subtotal_amount", netAmountBsale)
                    sql_command_cbsale.Parameters.AddWithValue("@tax", taxAmountBsale)
                    sql_command_cbsale.Parameters.AddWithValue("@total_amount", totalAmountBsale)
                    sql_command_cbsale.Parameters.AddWithValue("@sale_order_id", sale_order_id)
                    sql_command_cbsale.Parameters.AddWithValue("@request", requestBsaleS)
                    sql_command_cbsale.Parameters.AddWithValue("@response", responseBsaleS)
                    sql_command_cbsale.Parameters.AddWithValue("@rut", documentBsale)
                    sql_command_cbsale.Parameters.AddWithValue("@client_name", clientNameBsale)
                    sql_command_cbsale.Parameters.AddWithValue("@client_address", clientAddressBsale)
                    sql_command_cbsale.Parameters.AddWithValue("@client_city", clientCityBsale)
                    sql_command_cbsale.Parameters.AddWithValue("@pdf_url", pdfBsale)
                    sql_command_cbsale.Parameters.AddWithValue("@xml_url", xmlBsale)
                    sql_command_cbsale.Parameters.AddWithValue("@date_stamped", dateStampedBp)
                    sql_command_cbsale.Parameters.AddWithValue("@user_id", userId)
                    sql_command_cbsale.Parameters.AddWithValue("@plataforma", cliente_name)
                    sql_command_cbsale.Parameters.AddWithValue("@status", plat_form)
                    sql_command_cbsale.Parameters.AddWithValue("@reference_order_number", reference_order_number)
                    ' The insert's result is not checked.
                    _InsertUpdateData(sql_command_cbsale)
                    Facturar_All_Ripley = True
                    mensaje = "Timbrado correctamente Folio: " & folioBsale
                Else
                    Facturar_All_Ripley = False
                    mensaje = "error en el timbrado bsale"
                End If
                Return Facturar_All_Ripley
            Else
                mensaje = "no se hay registro que coincida en la base de datos "
                Return False
            End If

        Catch ex As Exception
            mensaje = ex.ToString
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Issues a Linio order's boleta. It derives the RUT from NationalRegistrationNumber in
    ''' m_linioorder and refuses company RUTs. Item name, paid price and shipping come from
    ''' m_linioorderitem by OrderItemId, which is passed in shipping_id_number. type_doc is set only
    ''' after the item row is found.
    ''' </summary>
    Function Facturar_Linio(sale_order_id, shipping_id_number, reference_order_number, quantity, seller_sku, customer_name, linio_order_number, ByRef mensaje, ByRef type_doc) As Boolean

        Dim RUT As String
        Dim tipoDoc As Integer
        Dim nombre_venta As String
        Dim id_linio As String
        Dim Nombre_cliente As String
        Dim Apellido_cliente As String
        Dim shipping_recipient As String
        Dim Mail_customer As String
        Dim address_customer2 As String
        Dim ciudad_customer As String

        Dim sql_command_mp As New MySqlConnector.MySqlCommand
        Dim sql_command_mp1 As New MySqlConnector.MySqlCommand
        ' The order header is fetched by the Linio order number, which is separate from
        ' sale_order_id.
        sql_command_mp.CommandText = "select linio_oid,AddressBilling_FirstName,AddressBilling_LastName,NationalRegistrationNumber,AddressBilling_Address1,AddressBilling_CustomerEmail,AddressShipping_Address2,AddressBilling_City
                                        FROM m_linioorder where OrderNumber = @OrderNumber;"
        sql_command_mp.Parameters.AddWithValue("@OrderNumber", linio_order_number)
        Try
            Dim dt_codRutDv As DataTable = _GetDataTable(sql_command_mp)
            If Not IsNothing(dt_codRutDv) Then

                Dim doc_number As String = dt_codRutDv.Rows(0)("NationalRegistrationNumber").ToString

                ' Because And does not short-circuit, both tests run, but ToString never yields
                ' Nothing. An empty number is the case that falls back to the generic code.
                If Not IsNothing(doc_number) And doc_number <> "" Then
                    ' Replace with vbTextCompare removes every dot, for example "12.345.678-5"
                    ' becomes "12345678-5".
                    Dim factura As String = Replace(doc_number, ".", "", 1, -1, vbTextCompare)
                    Dim factura_cp As String
                    ' The last two characters (hyphen and check digit) are dropped, leaving
                    ' "12345678". A number stored without a hyphen loses a real digit here
                    ' instead.
                    factura_cp = factura.Substring(0, factura.Length - 2)
                    Dim rut_sin_digV As Integer
                    ' CUInt throws on non-digit text or a negative value, and the Catch returns
                    ' False. The result is then stored into an Integer.
                    rut_sin_digV = CUInt(factura_cp)
                    ' As in Boletear_ML, body numbers above 60000000 are refused as company RUTs
                    ' with "Rut de empresa", before type_doc is set or any API call is made.
                    If rut_sin_digV > 60000000 Then

                        RUT = factura
                        tipoDoc = 5
                        mensaje = "Rut de empresa"
                        Return False

                    Else
                        RUT = factura
                        tipoDoc = 22
                    End If
                Else
                    RUT = "66666666-6"
                    tipoDoc = 22

                End If
                id_linio = dt_codRutDv.Rows(0)("linio_oid").ToString
                nombre_venta = customer_name & "-" & sale_order_id
                Nombre_cliente = dt_codRutDv.Rows(0)("AddressBilling_FirstName").ToString
                Apellido_cliente = dt_codRutDv.Rows(0)("AddressBilling_LastName").ToString
                ciudad_customer = dt_codRutDv.Rows(0)("AddressBilling_City").ToString
                ' An empty billing city falls back to the shipping Address2 column.
                If ciudad_customer = "" Then
                    ciudad_customer = dt_codRutDv.Rows(0)("AddressShipping_Address2").ToString
                End If

                Dim fecha_de_entrega As String = DateTime.Now.ToString()
                Dim fechaunix = DateTimeOffset.Parse(fecha_de_entrega)
                Dim unixFecha_de_entrega As Integer = fechaunix.ToUnixTimeSeconds()

                ' The item row is keyed by OrderItemId, which the caller passes in
                ' shipping_id_number.
                sql_command_mp1.CommandText = "select name,PaidPrice,ShippingAmount
                                                from m_linioorderitem where OrderItemId = @OrderItemId;"
                sql_command_mp1.Parameters.AddWithValue("@OrderItemId", shipping_id_number)

                Dim dta_datalle_order As DataTable = _GetDataTable(sql_command_mp1)

                If Not IsNothing(dta_datalle_order) Then

                    Dim name_item As String = dta_datalle_order.Rows(0)("name").ToString
                    ' PaidPrice and ShippingAmount are converted straight from the Object. DBNull
                    ' in either throws.
                    Dim PaidPrice As Double = dta_datalle_order.Rows(0)("PaidPrice")
                    Dim ShippingAmount As Double = dta_datalle_order.Rows(0)("ShippingAmount")
                    ' type_doc is assigned only here, so the early company-RUT return leaves the
                    ' caller's value unchanged.
                    type_doc = tipoDoc
                    Dim client_bsale As New Boletinar.model.Client


                    ' tipoDoc is 22 on every path that reaches this point, because 5 has already
                    ' returned. The person client is built.
                    If tipoDoc = 22 Then
                        client_bsale.Code = RUT
                        client_bsale.FirstName = Nombre_cliente
                        client_bsale.LastName = Apellido_cliente
                        client_bsale.City = ciudad_customer
                        client_bsale.Company = ""
                        client_bsale.Municipality = ""
                        client_bsale.Activity = ""
                        client_bsale.Address = dt_codRutDv.Rows(0)("AddressBilling_Address1").ToString
                        client_bsale.Email = dt_codRutDv.Rows(0)("AddressBilling_CustomerEmail").ToString
                        client_bsale.IsForeigner = 0
                        client_bsale.CompanyOrPerson = 0
                    Else
                        client_bsale.Code = RUT
                        client_bsale.FirstName = ""
                        client_bsale.LastName = ""
                        client_bsale.City = ""
                        client_bsale.Company = ""
                        client_bsale.Municipality = ""
                        client_bsale.Activity = ""
                        client_bsale.Address = "calle num"
                        client_bsale.Email = dt_codRutDv.Rows(0)("AddressBilling_CustomerEmail").ToString
                        client_bsale.IsForeigner = 0
                        client_bsale.CompanyOrPerson = 1
                    End If



                    Dim root_bsale As New Boletinar.model.Root
                    root_bsale.DocumentTypeId = CStr(tipoDoc)
                    root_bsale.OfficeId = "1"
                    root_bsale.EmissionDate = unixFecha_de_entrega
                    root_bsale.ExpirationDate = unixFecha_de_entrega
                    root_bsale.Client = client_bsale

                    Dim detail_list_bsale As New List(Of Boletinar.model.Detail)
                    Dim detail As New Boletinar.model.Detail
                    ' The net unit price is PaidPrice / 1.19. For example, 11900 gives 10000.
                    Dim totalcalculado As Double = PaidPrice / 1.19
                    detail.NetUnitValue = totalcalculado
                    detail.Quantity = quantity
                    detail.TaxId = "[1]"
                    detail.Sku = seller_sku
                    detail.Comment = name_item
                    detail.Discount = 0
                    detail_list_bsale.Add(detail)

                    Dim total_price As Double = PaidPrice

                    If ShippingAmount > 0 Then
                        Dim detail_envio As New Boletinar.model.Detail
                        Dim envio As Double = ShippingAmount / 1.19
                        detail_envio.NetUnitValue = envio
                        detail_envio.Quantity = 1
                        detail_envio.TaxId = "[1]"
                        detail_envio.Comment = "Costo de envio"
                        detail_envio.Discount = 0
                        detail_list_bsale.Add(detail_envio)
                        ' Shipping is added gross to the payment, while its detail line carries
                        ' ShippingAmount / 1.19.
                        total_price = total_price + (ShippingAmount)
                    End If

                    root_bsale.Details = detail_list_bsale
                    Dim paymentsBsale As New List(Of Boletinar.model.Payment)
                    Dim paymentBsale As New Boletinar.model.Payment
                    paymentBsale.RecordDate = unixFecha_de_entrega
                    paymentBsale.Amount = total_price
                    ' Payment type 10 is fixed for Linio.
                    paymentBsale.PaymentTypeId = 10
                    paymentsBsale.Add(paymentBsale)

                    root_bsale.Payments = paymentsBsale

                    root_bsale.SalesId = nombre_venta
                    root_bsale.declareSii = 1

                    Dim token As String = ""
                    Dim endpoint As String = ""
                    get_credentials_bsale(endpoint, token, 1)

                    Dim jsonBsalePT As String = Newtonsoft.Json.JsonConvert.SerializeObject(root_bsale)
                    Dim baseUrlBsale As String = endpoint
                    Dim clientBsaleP As New RestSharp.RestClient(baseUrlBsale)
                    clientBsaleP.Timeout = -1
                    Dim requestBsale As New RestSharp.RestRequest(RestSharp.Method.POST)

                    requestBsale.AddHeader("access_token", token)
                    requestBsale.AddParameter("application/json", jsonBsalePT, RestSharp.ParameterType.RequestBody)
                    Dim responseBsale As RestSharp.IRestResponse = clientBsaleP.Execute(requestBsale)

                    Dim rescontent As String = responseBsale.Content
                    Dim content = rescontent.ToString
                    Dim AtributosResponse = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Boletinar.model.AtributosResponse)(rescontent)

                    If IsNothing(AtributosResponse.Error) Then
                        Dim idBsale As String = AtributosResponse.Id.ToString
                        Dim hrefBsale As String = AtributosResponse.Href.ToString
                        Dim folioBsale As String = AtributosResponse.Number.ToString
                        Dim docTypeIdBsale As Integer = AtributosResponse.DocumentType.Id
                        Dim totalAmountBsale As Double = AtributosResponse.TotalAmount
                        Dim requestBsaleS As String = jsonBsalePT.ToString
                        Dim responseBsaleS As String = content.ToString
                        Dim documentBsale As String = RUT
                        ' The stored client name joins the billing first and last names with one
                        ' space.
                        Dim clientNameBsale As String = Nombre_cliente & " " & Apellido_cliente
                        Dim clientAddressBsale As String = AtributosResponse.Address.ToString
                        Dim clientCityBsale As String = AtributosResponse.City.ToString
                        Dim pdfBsale As String = AtributosResponse.UrlPdf.ToString
                        Dim xmlBsale As String = AtributosResponse.UrlXml.ToString
                        Dim dateStampedBpO As String = AtributosResponse.GenerationDate
                        Dim dateTimeLocal As DateTime
                        dateTimeLocal = UnixTimestampToDateTime(Long.Parse(dateStampedBpO))
                        Dim dateStampedBp As String = dateTimeLocal.ToString("yyyy-MM-dd HH:mm", System.Globalization.CultureInfo.InvariantCulture)

                        Dim userId As String = MDIParent1.UserID_lbl.Text
                        Dim cliente_name As String = customer_name
                        Dim plat_form As Integer = 1
                        Dim status As Integer = 1
                        Dim netAmountBsale As Double = AtributosResponse.NetAmount
                        Dim taxAmountBsale As Double = AtributosResponse.TaxAmount

                        Dim sql_command_cbsale As New MySqlConnector.MySqlCommand
                        sql_command_cbsale.CommandText = "insert into Bsale_request ( id_bsale, href, folio, document_type_id,subtotal_amount,tax, total_amount, sale_order_id, request, response,
                                                   rut, client_name, client_address, client_city, pdf_url, xml_url, date_stamped , date_created, user_id,
                                                   plataforma, status,reference_order_number)
                                                    values (@id_bsale,@href,@folio,@document_type_id,@subtotal_amount,@tax,@total_amount,@sale_order_id,
                                                    @request,@response,@rut,@client_name,@client_address,@client_city,
                                                    @pdf_url,@xml_url,@date_stamped,NOW(),@user_id,@plataforma,@status,@reference_order_number);"
                        sql_command_cbsale.Parameters.AddWithValue("@id_bsale", idBsale)
                        sql_command_cbsale.Parameters.AddWithValue("@href", hrefBsale)
                        sql_command_cbsale.Parameters.AddWithValue("@folio", folioBsale)
                        sql_command_cbsale.Parameters.AddWithValue("@document_type_id", docTypeIdBsale)
                        sql_command_cbsale.Parameters.AddWithValue("@subtotal_amount", netAmountBsale)
                        sql_command_cbsale.Parameters.AddWithValue("@tax", taxAmountBsale)
                        sql_command_cbsale.Parameters.AddWithValue("@total_amount", totalAmountBsale)
                        sql_command_cbsale.Parameters.AddWithValue("@sale_order_id", sale_order_id)
                        sql_command_cbsale.Parameters.AddWithValue("@request", requestBsaleS)
                        sql_command_cbsale.Parameters.AddWithValue("@response", responseBsaleS)
                        sql_command_cbsale.Parameters.AddWithValue("@rut", RUT)
                        sql_command_cbsale.Parameters.AddWithValue("@client_name", clientNameBsale)
                        sql_command_cbsale.Parameters.AddWithValue("@client_address", clientAddressBsale)
                        sql_command_cbsale.Parameters.AddWithValue("@client_city", clientCityBsale)
                        sql_command_cbsale.Parameters.AddWithValue("@pdf_url", pdfBsale)
                        sql_command_cbsale.Parameters.AddWithValue("@xml_url", xmlBsale)
                        sql_command_cbsale.Parameters.AddWithValue("@date_stamped", dateStampedBp)
                        sql_command_cbsale.Parameters.AddWithValue("@user_id", userId)
                        sql_command_cbsale.Parameters.AddWithValue("@plataforma", cliente_name)
                        sql_command_cbsale.Parameters.AddWithValue("@status", plat_form)
                        sql_command_cbsale.Parameters.AddWithValue("@reference_order_number", reference_order_number)
                        _InsertUpdateData(sql_command_cbsale)

                        Facturar_Linio = True
                        mensaje = "Timbrado correctamente Folio: " & folioBsale
                        Return Facturar_Linio
                    Else
                        Facturar_Linio = False
                        mensaje = "error en el timbrado bsale"
                        Return Facturar_Linio
                    End If


                Else

                    mensaje = "No hay detalles del pedido"
                    Return False

                End If


            Else
                mensaje = "No se enconcontro coincicencia con venta"
                Return False

            End If

        Catch ex As Exception
            mensaje = ex.ToString
            Return False
        End Try


    End Function
    ''' <summary>
    ''' Returns True when the Bsale_request lookup returns a table, meaning some row already exists
    ''' for the sale order. Credit-note rows share that table and count as well.
    ''' </summary>
    Function Valida_Fac_Anterior(sale_order_id) As Boolean

        Dim dataTable_Request As DataTable
        Dim sql_command As New MySqlConnector.MySqlCommand
        sql_command.CommandText = "SELECT sale_order_id FROM Bsale_request WHERE sale_order_id = @sale_order_id;"
        sql_command.Parameters.AddWithValue("@sale_order_id", sale_order_id)

        dataTable_Request = _GetDataTable(sql_command)
        Dim Update As Boolean = False
        If Not IsNothing(dataTable_Request) Then
            Update = True
        Else
            Update = False
        End If
        Return Update

    End Function

    ''' <summary>
    ''' Converts Unix seconds from API responses into a displayable DateTime. It subtracts 14400
    ''' seconds, builds a UTC DateTime from the epoch, and then relabels it as Local without
    ''' converting. For example, 18000 seconds becomes 01:00 on the epoch day, marked Local.
    ''' </summary>
    Function UnixTimestampToDateTime(ByVal unixTime As Long) As DateTime
        Dim epoch As New DateTime(1970, 1, 1, 0, 0, 0, 0, DateTimeKind.Utc)
        ' Four hours (60 × 60 × 4 = 14400 seconds) are removed before the conversion.
        Dim secondsFromEpoch = unixTime - 60 * 60 * 4
        ' One second is 10000000 ticks of 100 ns. The L suffix keeps the product a Long.
        Dim ticksFromEpoch = secondsFromEpoch * 10000000L
        Dim desplomiento As New DateTime(epoch.Ticks + ticksFromEpoch, DateTimeKind.Utc)
        ' SpecifyKind changes only the Kind flag. The clock value stays UTC minus four hours, so
        ' no further time-zone conversion takes place.
        Dim LocalTime As DateTime = DateTime.SpecifyKind(desplomiento, DateTimeKind.Local)

        Return LocalTime
    End Function
    ''' <summary>
    ''' Returns True when cust_id matches an entry of the pipe-separated BSALE_CUST_ID_ACTIVE
    ''' setting. For example, "3|27|40" with cust_id 27 returns True. The comparison is late-bound
    ''' and, for text, case-insensitive under Option Compare Text.
    ''' </summary>
    Function Valida_Cust_Id_Fac(ByVal cust_id) As Boolean
        Dim sqlCommand_cust_id As New MySqlConnector.MySqlCommand
        sqlCommand_cust_id.CommandText = "SELECT value FROM m_configuration WHERE name ='BSALE_CUST_ID_ACTIVE';"
        Dim str_cust_id_con = _execScalar(sqlCommand_cust_id)
        Dim array_cust_id_con As String() = str_cust_id_con.Split("|")
        Dim cust_id_con As String
        For Each cust_id_con In array_cust_id_con
            If cust_id_con = cust_id Then
                Return True
            End If
        Next
        Return False

    End Function
    ''' <summary>
    ''' Fills url with ENDPOINT_BSALE_URL on every call. The token is set only when environment is 1
    ''' (production key) or 0 (development key); any other value leaves it as the caller passed it.
    ''' No return value is assigned, so the Function returns Nothing.
    ''' </summary>
    Function get_credentials_bsale(ByRef url, ByRef token, ByVal environment)
        Dim sql_command As New MySqlConnector.MySqlCommand
        Dim sql_command_bsale_pass As New MySqlConnector.MySqlCommand
        sql_command_bsale_pass.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENDPOINT_BSALE_URL';"
        url = _execScalar(sql_command_bsale_pass)
        If environment = 1 Then
            sql_command.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENDPOINT_BSALE_TOKE_PROD';"
        ElseIf environment = 0 Then
            sql_command.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENDPOINT_BSALE_TOKEN_DES';"
        Else
            Exit Function
        End If
        token = _execScalar(sql_command)
    End Function

    ''' <summary>
    ''' Same rules as get_credentials_bsale, but the URL comes from ENDPOINT_BSALE_URL_BASE. The
    ''' credit-note functions append "documents/…" and "returns.json" to this base URL.
    ''' </summary>
    Function get_credentials_bsale_base(ByRef url, ByRef token, ByVal environment)
        Dim sql_command As New MySqlConnector.MySqlCommand
        Dim sql_command_bsale_pass As New MySqlConnector.MySqlCommand
        sql_command_bsale_pass.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENDPOINT_BSALE_URL_BASE';"
        url = _execScalar(sql_command_bsale_pass)
        If environment = 1 Then
            sql_command.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENDPOINT_BSALE_TOKE_PROD';"
        ElseIf environment = 0 Then
            sql_command.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENDPOINT_BSALE_TOKEN_DES';"
        Else
            Exit Function
        End If
        token = _execScalar(sql_command)
    End Function

    ''' <summary>
    ''' Issues one boleta covering several order lines. Each line becomes a detail line, and the
    ''' shipping of the first line's sale order is added. After success, one Bsale_request row is
    ''' written per line, all sharing the same document id and folio. tipo_doc is fixed at 22, and
    ''' on failure mensaje holds only ex.Message.
    ''' </summary>
    Public Function Boletear_ML_Consolidado(detalles As List(Of BoletinarPost_.model.FacturaDetalle), clienteNombre As String, comuna As String, ciudad As String, direccion As String, comentario As String, giro As String, razonSocial As String, rut As String, correo As String, ByRef mensaje As String, ByRef tipo_doc As Integer) As Boolean
        Try
            Dim total_con_envio As Double = 0.0
            Dim sqlBsale_url As MySqlConnector.MySqlCommand = New MySqlConnector.MySqlCommand("SELECT value FROM m_configuration WHERE name = 'ENDPOINT_BSALE_URL';")
            Dim endpoint As String = _execScalar(sqlBsale_url)
            Dim sqlBsale_token As MySqlConnector.MySqlCommand = New MySqlConnector.MySqlCommand("SELECT value FROM m_configuration WHERE name = 'ENDPOINT_BSALE_TOKE_PROD';")
            Dim token As String = _execScalar(sqlBsale_token)
            ' DateTimeOffset.Now is read directly as UTC seconds and narrowed to Integer.
            Dim unixFecha As Integer = DateTimeOffset.Now.ToUnixTimeSeconds()

            tipo_doc = 22

            ' 14400 seconds is the same four-hour shift the other boleta functions apply.
            Dim root_bsale As New Boletinar.model.Root With {
        .DocumentTypeId = "22",
        .OfficeId = "1",
        .EmissionDate = unixFecha - (14400),
        .ExpirationDate = unixFecha - (14400)
    }

            Dim detail_list_bsale As New List(Of Boletinar.model.Detail)()

            ' Each line adds UnitPriceTaxInc / 1.19 as its net value and the gross price times
            ' quantity to the payment. For example, 11900 × 1 plus 5950 × 2 gives 23800.
            For Each item In detalles
                Dim netUnit = item.UnitPriceTaxInc / 1.19
                detail_list_bsale.Add(New Boletinar.model.Detail With {
            .NetUnitValue = netUnit,
            .Quantity = item.Quantity,
            .TaxId = "[1]",
            .Sku = item.SellerSku,
            .Comment = $"{item.SaleOrderId}_{item.ReferenceOrderNumber}_{item.ProductName}",
            .Discount = 0
        })
                total_con_envio += item.UnitPriceTaxInc * item.Quantity
            Next

            ' Shipping is looked up only for the first line's sale order. Lines from other sale
            ' orders contribute no shipping.
            If detalles.Count > 0 Then
                Dim so_id As String = detalles(0).SaleOrderId
                Dim sqlEnvio As MySqlConnector.MySqlCommand = New MySqlConnector.MySqlCommand("select sale_order_id, shipping_cost, shipping_amount
                                            from sale_order_detail    
                                                where  sale_order_id = @sale_order_id;")
                sqlEnvio.Parameters.AddWithValue("@sale_order_id", so_id)
                Dim dtEnvio As DataTable = _GetDataTable(sqlEnvio)

                If Not IsNothing(dtEnvio) Then
                    Dim shipping_cost As Double = 0
                    Dim shipping_amount As Double = 0

                    ' Double.TryParse leaves shipping_cost at 0 when the text is not a number, so
                    ' bad data adds no shipping line instead of throwing.
                    If Not IsDBNull(dtEnvio.Rows(0)("shipping_cost")) AndAlso Not String.IsNullOrWhiteSpace(dtEnvio.Rows(0)("shipping_cost").ToString()) Then
                        Double.TryParse(dtEnvio.Rows(0)("shipping_cost").ToString(), shipping_cost)
                    End If

                    ' IsDBNull is given the Boolean result of Columns.Contains, so the whitespace
                    ' test is what filters. A DBNull amount becomes an empty string and is
                    ' skipped.
                    If Not IsDBNull(dtEnvio.Columns.Contains("shipping_amount")) AndAlso Not String.IsNullOrWhiteSpace(dtEnvio.Rows(0)("shipping_amount").ToString()) Then
                        Double.TryParse(dtEnvio.Rows(0)("shipping_amount").ToString(), shipping_amount)
                    End If

                    ' A positive cost adds one line at cost / 1.19 and the gross cost to the
                    ' payment, as in the single-order functions.
                    If shipping_cost > 0 Then
                        detail_list_bsale.Add(New Boletinar.model.Detail With {
                    .NetUnitValue = shipping_cost / 1.19,
                    .Quantity = 1,
                    .TaxId = "[1]",
                    .Comment = "Costo de envío",
                    .Discount = 0
                })
                        total_con_envio += shipping_cost
                    End If
                End If
            End If

            root_bsale.Details = detail_list_bsale

            ' Here comuna goes to City and ciudad to Municipality, the reverse of
            ' Facturar_ML_FACTURA. Company and activity are filled while CompanyOrPerson stays 0.
            Dim clientBsale As New Boletinar.model.Client With {
        .Code = rut,
        .FirstName = clienteNombre,
        .LastName = "",
        .City = comuna,
        .Company = razonSocial,
        .Municipality = ciudad,
        .Activity = giro,
        .Address = direccion,
        .Email = correo,
        .IsForeigner = 0,
        .CompanyOrPerson = 0
    }

            root_bsale.Client = clientBsale
            root_bsale.Payments = New List(Of Boletinar.model.Payment) From {
        New Boletinar.model.Payment With {
            .RecordDate = unixFecha - (14400),
            .Amount = total_con_envio,
            .PaymentTypeId = 13
        }
    }

            ' SalesId uses only the first line's sale order, for example "CONSOLIDADO-501". An
            ' empty list throws at detalles(0), and the Catch returns False.
            root_bsale.SalesId = "CONSOLIDADO-" & detalles(0).SaleOrderId
            root_bsale.declareSii = 1

            Dim jsonBsalePT As String = Newtonsoft.Json.JsonConvert.SerializeObject(root_bsale)
            ' No timeout is set on this client, unlike the single-order functions.
            Dim client As New RestSharp.RestClient(endpoint)
            Dim request As New RestSharp.RestRequest(RestSharp.Method.POST)
            request.AddHeader("access_token", token)
            request.AddParameter("application/json", jsonBsalePT, RestSharp.ParameterType.RequestBody)
            Dim responseBsale As RestSharp.IRestResponse = client.Execute(request)
            Dim rescontent As String = responseBsale.Content
            Dim AtributosResponse = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Boletinar.model.AtributosResponse)(rescontent)

            ' The response is checked for Nothing before Error, so an empty body reaches the error
            ' branch rather than the Catch.
            If AtributosResponse IsNot Nothing AndAlso IsNothing(AtributosResponse.Error) Then
                Dim folioBsale As Long = AtributosResponse.Number
                Dim idBsale As Integer = AtributosResponse.Id
                Dim pdfBsale As String = AtributosResponse.UrlPdf
                Dim xmlBsale As String = AtributosResponse.UrlXml
                Dim dateStamped As String = UnixTimestampToDateTime(Long.Parse(AtributosResponse.GenerationDate)).ToString("yyyy-MM-dd HH:mm", System.Globalization.CultureInfo.InvariantCulture)
                Dim netAmountBsale As Double = AtributosResponse.NetAmount
                Dim taxAmountBsale As Double = AtributosResponse.TaxAmount
                Dim totalAmountBsale As Double = AtributosResponse.TotalAmount
                Dim userId As String = MDIParent1.UserID_lbl.Text
                Dim plat_form As String = "MercadoLibre"

                ' One row is written per detail line, all pointing to the same document. Two lines
                ' from the same sale order therefore produce two rows for that order.
                For Each item In detalles
                    Dim sqlInsert As MySqlConnector.MySqlCommand = New MySqlConnector.MySqlCommand("
        INSERT INTO Bsale_request (
            id_bsale, href, folio, document_type_id, subtotal_amount, tax, total_amount,
            sale_order_id, request, response, rut, client_name, client_address,
            client_city, pdf_url, xml_url, date_stamped, date_created,
            user_id, plataforma, status, reference_order_number
        )
        VALUES (
            @id_bsale, @href, @folio, @document_type_id, @subtotal_amount, @tax, @total_amount,
            @sale_order_id, @request, @response, @rut, @client_name, @client_address,
            @client_city, @pdf_url, @xml_url, @date_stamped, NOW(), @user_id,
            @plataforma, 1, @reference_order_number
        )
    ")
                    sqlInsert.Parameters.AddWithValue("@id_bsale", idBsale)
                    sqlInsert.Parameters.AddWithValue("@href", AtributosResponse.Href)
                    sqlInsert.Parameters.AddWithValue("@folio", folioBsale)
                    ' The stored type is tipo_doc (22), not the DocumentType returned by the API.
                    sqlInsert.Parameters.AddWithValue("@document_type_id", tipo_doc)
                    sqlInsert.Parameters.AddWithValue("@subtotal_amount", netAmountBsale)
                    sqlInsert.Parameters.AddWithValue("@tax", taxAmountBsale)
                    sqlInsert.Parameters.AddWithValue("@total_amount", totalAmountBsale)
                    sqlInsert.Parameters.AddWithValue("@sale_order_id", item.SaleOrderId)
                    sqlInsert.Parameters.AddWithValue("@request", jsonBsalePT)
                    sqlInsert.Parameters.AddWithValue("@response", rescontent)
                    sqlInsert.Parameters.AddWithValue("@rut", rut)
                    sqlInsert.Parameters.AddWithValue("@client_name", clienteNombre)
                    sqlInsert.Parameters.AddWithValue("@client_address", direccion)
                    sqlInsert.Parameters.AddWithValue("@client_city", ciudad)
                    sqlInsert.Parameters.AddWithValue("@pdf_url", pdfBsale)
                    sqlInsert.Parameters.AddWithValue("@xml_url", xmlBsale)
                    sqlInsert.Parameters.AddWithValue("@date_stamped", dateStamped)
                    sqlInsert.Parameters.AddWithValue("@user_id", userId)
                    sqlInsert.Parameters.AddWithValue("@plataforma", plat_form)
                    sqlInsert.Parameters.AddWithValue("@reference_order_number", item.ReferenceOrderNumber)
                    _InsertUpdateData(sqlInsert)
                Next
                mensaje = "Timbrado correctamente. Folio: " & folioBsale
                Return True
            Else
                mensaje = "Error en el timbrado"
                Return False
            End If

        Catch ex As Exception
            ' Only the exception message is returned, without type or stack trace, unlike the
            ' other functions.
            mensaje = ex.Message
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Issues one document for a cart of several sale orders. The caller supplies the detail lines,
    ''' document type (as text), client and payment type. Shipping from each sale order is appended
    ''' to the caller's own detail list. One Bsale_request row is stored per sale order, all sharing
    ''' the document. The payment total starts from net line values (NetUnitValue × Quantity) and
    ''' adds gross shipping; for example, lines of 10000 × 2 plus 3990 shipping give 23990.
    ''' </summary>
    Function Facturar_ML_Carrito(sale_order_ids As List(Of String), detalles As List(Of Boletinar.model.Detail), reference_order_number As String, Nombre_customer As String, comuna As String, ciudad As String, shipping_address1 As String,
        customer_name As String, actividad_economica As String, razon_social As String, RUT As String, email As String, metodo_pago As Integer, ByRef mensaje As String, ByRef type_doc As String) As Boolean

        Try
            Dim sqlCommandUrl As New MySqlConnector.MySqlCommand("SELECT value FROM m_configuration WHERE name = 'ENDPOINT_BSALE_URL';")
            Dim endpoint As String = _execScalar(sqlCommandUrl)

            Dim sqlCommandToken As New MySqlConnector.MySqlCommand("SELECT value FROM m_configuration WHERE name = 'ENDPOINT_BSALE_TOKE_PROD';")
            Dim token As String = _execScalar(sqlCommandToken)

            ' The current instant in UTC seconds, narrowed to Integer. The root and payment dates
            ' below subtract 14400 seconds from it.
            Dim unixFecha As Integer = DateTimeOffset.Now.ToUnixTimeSeconds()

            ' Crear el objeto raíz para la factura electrónica
            Dim root_bsale As New Boletinar.model.Root With {
                .DocumentTypeId = type_doc,
                .OfficeId = "1",
                .EmissionDate = unixFecha - (14400),
                .ExpirationDate = unixFecha - (14400),
                .Details = detalles
            }

            ' Calcular el total de la compra sumando los detalles
            Dim total_con_envio As Double = detalles.Sum(Function(d) d.NetUnitValue * d.Quantity)

            ' Agregar el costo de envío si existe
            For Each saleOrderId In sale_order_ids
                ' Shipping is looked up once per sale order, so each order in the cart can add its
                ' own shipping line.
                Dim sql_consultaEnvio As New MySqlConnector.MySqlCommand("SELECT shipping_cost, shipping_amount FROM sale_order_detail WHERE sale_order_id = @sale_order_id")
                sql_consultaEnvio.Parameters.AddWithValue("@sale_order_id", saleOrderId)
                Dim dt_consulta_envio As DataTable = _GetDataTable(sql_consultaEnvio)

                ' Here an empty result table is skipped through the Rows.Count test, so a sale
                ' order with no detail row adds nothing instead of throwing.
                If dt_consulta_envio IsNot Nothing AndAlso dt_consulta_envio.Rows.Count > 0 Then
                    Dim shipping_cost As Double = If(IsDBNull(dt_consulta_envio.Rows(0)("shipping_cost")), 0, Convert.ToDouble(dt_consulta_envio.Rows(0)("shipping_cost")))
                    Dim shipping_amount As Double = If(IsDBNull(dt_consulta_envio.Rows(0)("shipping_amount")), 0, Convert.ToDouble(dt_consulta_envio.Rows(0)("shipping_amount")))
                    Dim senvio As Double

                    ' Case-insensitive under Option Compare Text. Mercadolibre orders bill
                    ' shipping_cost; others bill shipping_amount.
                    If customer_name = "Mercadolibre" Then
                        senvio = shipping_cost
                    Else
                        senvio = shipping_amount
                    End If

                    If senvio > 0 Then
                        ' Root.Details is the list the caller passed in, so these shipping lines
                        ' are appended to the caller's list. The net value is rounded to two
                        ' decimals, for example 3990 / 1.19 = 3352.94.
                        root_bsale.Details.Add(New Boletinar.model.Detail With {
                            .NetUnitValue = Math.Round(senvio / 1.19, 2),
                            .Quantity = 1,
                            .TaxId = "[1]",
                            .Comment = "Costo de envío",
                            .Discount = 0
                        })
                        ' The payment adds the unrounded gross shipping.
                        total_con_envio += senvio
                    End If
                End If
            Next

            ' Crear el objeto cliente para la factura
            Dim clientBsale As New Boletinar.model.Client With {
                .Code = RUT,
                .FirstName = Nombre_customer,
                .LastName = "",
                .City = ciudad,
                .Municipality = comuna,
                .Address = shipping_address1,
                .Email = email,
                .IsForeigner = 0,
                .CompanyOrPerson = If(type_doc = "5", 1, 0)
            }

            ' Si el tipo de documento es 5, agregar empresa y actividad económica
            If type_doc = "5" Then
                ' Company name and activity are filled only when type_doc is the text "5".
                ' CompanyOrPerson was already set to 1 for that same case.
                clientBsale.Company = razon_social
                clientBsale.Activity = actividad_economica
            End If

            root_bsale.Client = clientBsale
            ' SendEmail 1 asks the API to email the document to the given email address.
            root_bsale.SendEmail = 1

            ' Añadir el pago correspondiente
            root_bsale.Payments = New List(Of Boletinar.model.Payment) From {
                New Boletinar.model.Payment With {
                    .RecordDate = unixFecha - (14400),
                    .Amount = total_con_envio,
                    .PaymentTypeId = metodo_pago
                }
            }

            ' SalesId lists every sale order, for example "Mercadolibre-501-502".
            root_bsale.SalesId = customer_name & "-" & String.Join("-", sale_order_ids)
            root_bsale.declareSii = 1

            ' Convertir el objeto raíz a JSON
            Dim jsonBsalePT As String = Newtonsoft.Json.JsonConvert.SerializeObject(root_bsale)

            ' Realizar la solicitud a la API de Bsale para generar la factura
            Dim client As New RestSharp.RestClient(endpoint)
            ' No timeout is set on this client.
            Dim request As New RestSharp.RestRequest(RestSharp.Method.POST)
            request.AddHeader("access_token", token)
            request.AddParameter("application/json", jsonBsalePT, RestSharp.ParameterType.RequestBody)
            Dim responseBsale As RestSharp.IRestResponse = client.Execute(request)
            Dim rescontent As String = responseBsale.Content
            Dim AtributosResponse = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Boletinar.model.AtributosResponse)(rescontent)

            ' Manejar la respuesta de la API
            If AtributosResponse IsNot Nothing AndAlso IsNothing(AtributosResponse.Error) Then
                Dim dateStamped As String = UnixTimestampToDateTime(Long.Parse(AtributosResponse.GenerationDate)).ToString("yyyy-MM-dd HH:mm", System.Globalization.CultureInfo.InvariantCulture)
                Dim userId As String = MDIParent1.UserID_lbl.Text
                Dim plat_form As String = "MercadoLibre"

                ' Crear el objeto para insertar la solicitud y la respuesta en la base de datos
                For Each so In sale_order_ids
                    ' One row per sale order id, all with the same document id, folio, amounts and
                    ' reference_order_number.
                    Dim sqlInsert As New MySqlConnector.MySqlCommand("
                    INSERT INTO Bsale_request (
                        id_bsale, href, folio, document_type_id, subtotal_amount, tax, total_amount,
                        sale_order_id, request, response, rut, client_name, client_address,
                        client_city, pdf_url, xml_url, date_stamped, date_created,
                        user_id, plataforma, status, reference_order_number
                    )
                    VALUES (
                        @id_bsale, @href, @folio, @document_type_id, @subtotal_amount, @tax, @total_amount,
                        @sale_order_id, @request, @response, @rut, @client_name, @client_address,
                        @client_city, @pdf_url, @xml_url, @date_stamped, NOW(),
                        @user_id, @plataforma, 1, @reference_order_number
                    )
                ")
                    sqlInsert.Parameters.AddWithValue("@id_bsale", AtributosResponse.Id)
                    sqlInsert.Parameters.AddWithValue("@href", AtributosResponse.Href)
                    sqlInsert.Parameters.AddWithValue("@folio", AtributosResponse.Number)
                    ' type_doc is stored as the caller's text, not the type returned by the API.
                    sqlInsert.Parameters.AddWithValue("@document_type_id", type_doc)
                    sqlInsert.Parameters.AddWithValue("@subtotal_amount", AtributosResponse.NetAmount)
                    sqlInsert.Parameters.AddWithValue("@tax", AtributosResponse.TaxAmount)
                    sqlInsert.Parameters.AddWithValue("@total_amount", AtributosResponse.TotalAmount)
                    sqlInsert.Parameters.AddWithValue("@sale_order_id", so)
                    sqlInsert.Parameters.AddWithValue("@request", jsonBsalePT)
                    sqlInsert.Parameters.AddWithValue("@response", rescontent)
                    sqlInsert.Parameters.AddWithValue("@rut", RUT)
                    sqlInsert.Parameters.AddWithValue("@client_name", Nombre_customer)
                    sqlInsert.Parameters.AddWithValue("@client_address", shipping_address1)
                    sqlInsert.Parameters.AddWithValue("@client_city", ciudad)
                    sqlInsert.Parameters.AddWithValue("@pdf_url", AtributosResponse.UrlPdf)
                    sqlInsert.Parameters.AddWithValue("@xml_url", AtributosResponse.UrlXml)
                    sqlInsert.Parameters.AddWithValue("@date_stamped", dateStamped)
                    sqlInsert.Parameters.AddWithValue("@user_id", userId)
                    sqlInsert.Parameters.AddWithValue("@plataforma", plat_form)
                    sqlInsert.Parameters.AddWithValue("@reference_order_number", reference_order_number)
                    _InsertUpdateData(sqlInsert)
                Next

                mensaje = "Timbrado correctamente. Folio: " & AtributosResponse.Number
                Return True
            Else
                ' The null-conditional yields Nothing when there is no parsed response, so the
                ' message then ends with the prefix only.
                mensaje = "Error en el timbrado: " & AtributosResponse?.Error
                Return False
            End If
        Catch ex As Exception
            ' The full exception text, including its stack trace, is returned in mensaje.
            mensaje = ex.ToString
            Return False
        End Try
    End Function


End Module
