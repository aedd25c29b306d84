' Quotes shipping rates and creates shipment labels through the IEnviame REST API, and records the
' results in MySQL. The constructor loads credentials and the active provider names, and prepares
' the request settings for quotes and shipments. QuoteListAsync builds a rate request from the
' order's database rows, sends it, and flattens the answer into rows for the active providers
' only. CreateLabelAsync posts a shipment, downloads its label PDF as base64 and registers one
' guide, or one per PDF page. It then updates the header, warranty or return records.
' GenerateRequestShipment reads _requestRates.declared_value, so a quote must be built on the same
' instance before a label can be created.
Option Compare Text

Imports ElreVan.ElreVan.Models.Interfaces
Imports ElreVan.ElreVan.Models.IEnviame
Imports ElreVan.ElreVan.Models.IEnviame.Quotes
Imports ElreVan.ElreVan.Models.IEnviame.Shipments
Imports ElreVan.ElreVan.Models.DB
Imports ElreVan.ElreVan.Helpers
Imports MySqlConnector
Imports RestSharp
Imports Newtonsoft.Json

Namespace MerchantUltimate.Entities.Carriers
    Partial Public Class IEnviame
        Inherits GeneralCarrier
        Implements IGeneralCarrier

        ''' <summary>
        ''' Scratch table shared by every query in the class; each query overwrites it, so no result
        ''' in it outlives the method that filled it.
        ''' </summary>
        Private _transientDt As DataTable

        ''' <summary>
        ''' Filled by GenerateRequestRates. Its declared_value later becomes order_price in the
        ''' shipment request, so it must not be Nothing when a label is created.
        ''' </summary>
        Private _requestRates As RequestRates
        Private _responseRates As ResponseRates

        Private _requestShipment As RequestNewShipment
        Private _responseShipment As ResponseNewShipment

        ''' <summary>
        ''' Provider names whose status is 1. List.Contains compares with the default equality, so
        ''' the match is case-sensitive even under Option Compare Text.
        ''' </summary>
        Private _activeServices As New List(Of String)
        ''' <summary>
        ''' The same dictionary instance is handed to the rates and shipment settings; the label
        ''' settings do not receive it.
        ''' </summary>
        Private _errors As New Dictionary(Of String, (String, String))

        Private _apiParamsRates As ApiManagerParams
        Private _apiParamsShipments As ApiManagerParams
        Private _apiParamsLabel As ApiManagerParams
        ''' <summary>
        ''' Holds different quantities in the two flows: dimensions divided by 4000 while quoting,
        ''' and divided by 1,000,000 and rounded while building a shipment.
        ''' </summary>
        Private _volumetricWeight As Double = 0.0

        Public Property ApiCredentials As Dictionary(Of String, String)
        Public Property Order As RequiredCarriersProps
        Public Property Sender As TableWarehouse


        ''' <summary>
        ''' Login runs at construction, so creating an instance already reads credentials and
        ''' queries the provider table.
        ''' </summary>
        Public Sub New()
            Login()
        End Sub

        ''' <summary>
        ''' If any step throws, for example a missing "UrlQuotes" or "UrlShipments" key,
        ''' ApiCredentials and _activeServices become Nothing. Parameter objects not yet built stay
        ''' Nothing, and later calls then fail inside their own Try blocks and return Nothing or
        ''' False.
        ''' </summary>
        Private Sub Login()
            Try
                ApiCredentials = New Dictionary(Of String, String)()

                ApiCredentials = GetCredentialsDic("IENVIAME")

                _transientDt = ModelMain._GetDataTable(New MySqlCommand("SELECT provider FROM enviame_providers WHERE status = 1"))
                For Each row As DataRow In _transientDt.Rows
                    _activeServices.Add(row.Item("provider").ToString)
                Next

                ' Quote settings are GET with no parameters yet; SendRequestRatesAsync fills in
                ' the query values before each call.
                _apiParamsRates = New ApiManagerParams With {
                    .Url = ApiCredentials("UrlQuotes"),
                    .Source = "Creador .Net - Cotiza IEnviame",
                    .Method = Method.GET,
                    .Format = DataFormat.Json,
                    .Headers = GetHeadersNParamsDic("ENDPOINT_QUOTE_IENVIAME", True, Nothing),
                    .NormalizedErrors = _errors
                }

                _apiParamsShipments = New ApiManagerParams With {
                    .Url = ApiCredentials("UrlShipments"),
                    .Source = "Creador .Net - Guia IEnviame",
                    .Method = Method.POST,
                    .Format = DataFormat.Json,
                    .Headers = GetHeadersNParamsDic("ENDPOINT_SHIPMENT_IENVIAME", True, Nothing),
                    .NormalizedErrors = _errors
                }

            Catch ex As Exception
                ApiCredentials = Nothing
                _activeServices = Nothing
            End Try
        End Sub

#Region "COTIZAR"

        ''' <summary>
        ''' Picks a declared value and a chargeable weight from the order, then builds the rate
        ''' request. Any parse failure leaves _requestRates as Nothing.
        ''' </summary>
        Public Sub GenerateRequestRates()
            Try
                Dim standard_price As String = ""
                Dim price As Double = 0

                ''QUERY PARA OBTENER SI EL PRODUCTO TIENE PRECIO EN LA VARIABLE
                Dim detailCommand As New MySqlCommand("SELECT quantity, unit_price_tax_exc FROM sale_order_detail WHERE sale_order_id = @sale_order_id;")
                detailCommand.Parameters.AddWithValue("@sale_order_id", _Order.sale_order_id)
                _transientDt = ModelMain._GetDataTable(detailCommand)
                ' Only the first detail row is checked, and its unit price is used only when its
                ' floor is above zero. For example, "12990.7" floors to 12990 and is kept, while
                ' "0.5" floors to 0 and falls through to the header total.
                If _transientDt IsNot Nothing AndAlso _transientDt.Rows IsNot Nothing AndAlso _transientDt.Rows.Count > 0 AndAlso String.IsNullOrEmpty(_transientDt.Rows(0)("unit_price_tax_exc").ToString) = False AndAlso Math.Floor(Double.Parse(_transientDt.Rows(0)("unit_price_tax_exc").ToString)) > 0 Then
                    standard_price = _transientDt.Rows(0)("unit_price_tax_exc").ToString
                Else
                    ''QUERY QUE OBTENDRA EL PRECIO CON IVA INCLUIDO
                    Dim headerCommand As New MySqlCommand("SELECT total_price_tax_inc FROM sale_order_header WHERE sale_order_id = @sale_order_id;")
                    headerCommand.Parameters.AddWithValue("@sale_order_id", _Order.sale_order_id)
                    _transientDt = ModelMain._GetDataTable(headerCommand)
                    If _transientDt IsNot Nothing AndAlso _transientDt.Rows IsNot Nothing AndAlso _transientDt.Rows.Count > 0 Then
                        standard_price = _transientDt.Rows(0)("total_price_tax_inc").ToString
                    Else
                        ' Default declared value used when the order header row is also missing.
                        standard_price = "100000"
                    End If
                End If
                ' The declared value is floored, and a non-positive result becomes 2. For example,
                ' "12990.7" gives 12990, and a header total of "0" gives 2.
                price = If(Math.Floor(Double.Parse(standard_price)) <= 0, 2, Math.Floor(Double.Parse(standard_price)))

                ' Volumetric weight uses a divisor of 4000. For example, 40 × 30 × 20 = 24000, and
                ' 24000 / 4000 = 6.
                _volumetricWeight = (Double.Parse(_Order.length) * Double.Parse(_Order.height) * Double.Parse(_Order.width)) / 4000

                ' Takes the larger of the rounded-up volumetric weight and the real weight. A
                ' volumetric 5.2 rounds up to 6, which beats a weight of 5; a weight of 7 would
                ' win instead. The next line therefore yields this same value.
                _volumetricWeight = If(Math.Ceiling(_volumetricWeight) > Double.Parse(_Order.weight), Math.Ceiling(_volumetricWeight), Double.Parse(_Order.weight))
                Dim weight_to_use As Double = If(_volumetricWeight > Double.Parse(_Order.weight), _volumetricWeight, Double.Parse(_Order.weight))

                ' Label types 1 and 3 route from the warehouse (address_2) to the customer's
                ' neighborhood; any other type, such as the return type 2, reverses the direction.
                _requestRates = New RequestRates With {.weight = weight_to_use,
                        .to_place = If(Order.LabelType = 1 OrElse Order.LabelType = 3, _Order.shipping_neighborhood, _Sender.address_2),
                        .from_place = If(Order.LabelType = 1 OrElse Order.LabelType = 3, _Sender.address_2, _Order.shipping_neighborhood),
                        .length = _Order.length,
                        .height = _Order.height,
                        .width = _Order.width,
                        .declared_value = price}
            Catch ex As Exception
                _requestRates = Nothing
            End Try
        End Sub

#End Region

#Region "GUIA"

        ''' <summary>
        ''' Reads _requestRates.declared_value; without a prior quote this throws, the catch shows a
        ''' message, and _requestShipment stays Nothing.
        ''' </summary>
        Public Sub GenerateRequestShipment()
            Try
                ' Volume is derived from the dimensions over 1,000,000, rounded to 2 decimals. For
                ' example, 40 × 30 × 20 gives 0.024, which rounds to 0.02.
                _volumetricWeight = (Double.Parse(_Order.length) * Double.Parse(_Order.height) * Double.Parse(_Order.width)) / 1000000
                _volumetricWeight = Math.Round(_volumetricWeight, 2)

                ' FormD splits accented letters into a base letter plus a combining mark before
                ' the 100-character cut, so the marks count toward that limit.
                Order.comments = Order.comments.Normalize(System.Text.NormalizationForm.FormD)
                Order.comments = If(Order.comments.Length > 100, Order.comments.Substring(0, 100), Order.comments)
                ' A comment left empty is sent as "referencia".
                Order.comments = If(String.IsNullOrEmpty(Order.comments), "referencia", Order.comments)

                _Order.product_name = If(_Order.product_name.Length > 50, _Order.product_name.Substring(0, 50), _Order.product_name)

                ' Recipient and address follow the same label-type rule as quoting. For other
                ' types, the destination is the warehouse contact with the place fixed to
                ' "Santiago". Service "paqueterr" is sent as "paqueteria", and any other service
                ' passes through unchanged.
                _requestShipment = New RequestNewShipment With {
                 .shipping_order = New ShippingOrder With {
                    .n_packages = Math.Round(Order.Guides),
                    .content_description = _Order.product_name,
                    .imported_id = _Order.sale_order_id,
                    .order_price = _requestRates.declared_value,
                    .weight = _Order.weight,
                    .volume = _volumetricWeight.ToString,
                    .type = "delivery"
                 },
                 .shipping_origin = New ShippingOrigin With {
                    .warehouse_code = "EBX"
                 },
                 .shipping_destination = New ShippingDestination With {
                    .customer = New CustomerC With {
                       .name = If(Order.LabelType = 1 OrElse Order.LabelType = 3, _Order.shipping_recipient, _Sender.contact_name),
                       .phone = If(Order.LabelType = 1 OrElse Order.LabelType = 3, _Order.shipping_phone, _Sender.contact_phone),
                       .email = ""
                    },
                    .delivery_address = New DeliveryAddress With {
                       .home_address = New HomeAddress With {
                          .place = If(Order.LabelType = 1 OrElse Order.LabelType = 3, _Order.shipping_neighborhood, "Santiago"),
                          .full_address = If(Order.LabelType = 1 OrElse Order.LabelType = 3, $"{_Order.shipping_address1},{_Order.shipping_address2}", $"{_Sender.address_1},{_Sender.address_2}"),
                          .information = If(Order.LabelType = 1 OrElse Order.LabelType = 3, Order.comments, _Sender.comments_reference)
                       }
                    }
                 },
                 .carrier = New Shipments.Carrier With {
                    .carrier_code = Order.FinalCarrierId,
                    .carrier_service = If(Order.ServiceType = "paqueterr", "paqueteria", Order.ServiceType),
                    .tracking_number = ""
                 }
                }
            Catch ex As Exception
                ' Shows the error and leaves _requestShipment as Nothing, which CreateLabelAsync
                ' treats as failure.
                MsgBox("Error al generar la petición del pedido: " + ex.Message, MsgBoxStyle.Exclamation, "Aviso")
                _requestShipment = Nothing
            End Try
        End Sub

#End Region

        ''' <summary>
        ''' Returns Nothing on any failure and an empty list when no active provider offers a usable
        ''' service. Each row is {"False", provider name, service code, transit days, price ×
        ''' Guides, carrier}.
        ''' </summary>
        Public Async Function QuoteListAsync() As Task(Of List(Of String()))
            Dim quotes As New List(Of String())
            Try
                _volumetricWeight = 0
                GenerateRequestRates()
                If _requestRates Is Nothing Then Return Nothing

                _responseRates = Await SendRequestRatesAsync()
                If _responseRates Is Nothing Then Return Nothing
                If _responseRates.data Is Nothing Then Return Nothing

                For Each provider As Datum In _responseRates.data
                    ' Under Option Compare Text the "click" check below ignores case, but this
                    ' Contains lookup does not.
                    If _activeServices.Contains(provider.name) Then
                        If provider.services Is Nothing Then Continue For
                        For Each rateService As Service In provider.services
                            If rateService.code = "click" Then Continue For
                            ' Non-positive transit days are shown as 1. Services priced at zero or
                            ' less are dropped, and the price is multiplied by the guide count:
                            ' 3500 × 2 guides gives "7000".
                            Dim transitDays As Double = If(rateService.transit_days <= 0, 1, rateService.transit_days)
                            If rateService.price <= 0 Then Continue For
                            quotes.Add(New String() {CStr(False), provider.name, rateService.code, CStr(transitDays), CStr(rateService.price * Order.Guides), provider.carrier})
                        Next
                    End If
                Next
                Return quotes
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Rebuilds the query values from _requestRates on every call; a Nothing _requestRates
        ''' throws here and the result is Nothing.
        ''' </summary>
        Public Async Function SendRequestRatesAsync() As Task(Of ResponseRates)
            Try
                _apiParamsRates.Parameters = GetHeadersNParamsDic("ENDPOINT_QUOTE_IENVIAME", False, New Dictionary(Of String, String) From {
                    {"weight", _requestRates.weight},
                    {"to_place", _requestRates.to_place},
                    {"from_place", _requestRates.from_place},
                    {"length", _requestRates.length},
                    {"height", _requestRates.height},
                    {"width", _requestRates.width},
                    {"declared_value", _requestRates.declared_value}
                })
                ' Marks the values as query parameters for the GET request.
                _apiParamsRates.QueryParam = True

                ' The response object is cast to ResponseRates; a Nothing response from the
                ' manager returns Nothing.
                Dim response As GenericResponse = Await ModelMain._ApiManagerAsync(Of ResponseRates)(_apiParamsRates, _Order)
                If response Is Nothing Then Return Nothing
                Return DirectCast(response.Response, ResponseRates)
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

#Region "ETIQUETA"

        ''' <summary>
        ''' Runs in order: build the shipment, post it, download the label, resolve the carrier id,
        ''' register the guides, do type-specific updates, then set the multi-guide flag. Any
        ''' exception shows a message and returns False, even when earlier database writes have
        ''' already happened.
        ''' </summary>
        Public Async Function CreateLabelAsync() As Task(Of Boolean)
            Try
                _responseShipment = New ResponseNewShipment()
                GenerateRequestShipment()
                If _requestShipment Is Nothing Then Return False

                _responseShipment = Await SendRequestShipment()
                If _responseShipment Is Nothing Then Return False

                ' The label URL comes from the shipment response, and the result is the label
                ' bytes in base64; an empty result stops the process before any database write.
                Dim label As String = Await SendRequestLabel(_responseShipment.data.label.PDF)
                If String.IsNullOrWhiteSpace(label) Then
                    MsgBox("No se pudo generar guia: Documento Vacio", MsgBoxStyle.Critical, "Error")
                    Return False
                End If

                Dim carrierCommand As New MySqlCommand("SELECT carrier_id FROM carrier WHERE carrier_name = @carrier_name LIMIT 1;")
                carrierCommand.Parameters.AddWithValue("@carrier_name", Order.FinalCarrier)
                _transientDt = ModelMain._GetDataTable(carrierCommand)
                ' Replaces FinalCarrierId with the id found by carrier name, or with "36" when no
                ' row matches.
                Order.FinalCarrierId = If(_transientDt IsNot Nothing AndAlso _transientDt.Rows.Count > 0, _transientDt.Rows(0)("carrier_id").ToString, "36")

                Dim trackingNumber As String = _responseShipment.data.tracking_number
                ' COORDINADORA with more than one guide: the PDF is split into pages and each page
                ' is registered as its own guide. The string comparison ignores case.
                If Order.FinalCarrier = "COORDINADORA" AndAlso Order.Guides > 1 Then
                    Dim pages As List(Of String) = ModelMain._SplitPdfBase64Pages(label)
                    If pages Is Nothing OrElse Not pages.Count > 0 Then
                        MsgBox("Ocurrio un error al separar el PDF", MsgBoxStyle.Critical, "Error")
                        Return False
                    End If

                    For i As Integer = 0 To pages.Count - 1
                        ' Each page gets a three-digit suffix, and the stored tracking number is
                        ' "7" + tracking + suffix. Tracking 12345, page 2 gives "712345002".
                        Dim suffix As String = (i + 1).ToString.PadLeft(3, "0"c)
                        ' Each page's row gets an equal share of the quote, so the rows add up to it:
                        ' 15000 / 3 pages = 5000.
                        Dim amount As Double = Double.Parse(CStr(Order.AmountQuote)) / pages.Count
                        Dim guideCommand As New MySqlCommand("CALL SP_Creator_RegisterGuides(@sale_order_id, @tracking_number, @carrier, @carrier_id, @service_type, @amount, @label_type, @user_id, @document, @update_header)")
                        guideCommand.Parameters.AddWithValue("@sale_order_id", _Order.sale_order_id)
                        guideCommand.Parameters.AddWithValue("@tracking_number", "7" & trackingNumber & suffix)
                        guideCommand.Parameters.AddWithValue("@carrier", Order.FinalCarrier)
                        guideCommand.Parameters.AddWithValue("@carrier_id", Order.FinalCarrierId)
                        guideCommand.Parameters.AddWithValue("@service_type", Order.ServiceType)
                        guideCommand.Parameters.AddWithValue("@amount", amount.ToString)
                        guideCommand.Parameters.AddWithValue("@label_type", Order.LabelType)
                        guideCommand.Parameters.AddWithValue("@user_id", My.Forms.MDIParent1.UserID_lbl.Text)
                        guideCommand.Parameters.AddWithValue("@document", pages(i))
                        guideCommand.Parameters.AddWithValue("@update_header", Order.UpdateHeader)
                        ModelMain._InsertUpdateData(guideCommand)
                    Next

                    ' Only for non-return labels, the header keeps the base tracking number
                    ' without prefix or suffix, and multiguia_flag holds the guide count.
                    If Not Order.LabelType = 2 Then
                        Dim headerCommand As New MySqlCommand("UPDATE sale_order_header SET tracking_number = @tracking_number, shipment_provider = @carrier, carrier_id= @carrier_id, multiguia_flag=@guides WHERE sale_order_id=@sale_order_id")
                        headerCommand.Parameters.AddWithValue("@tracking_number", trackingNumber)
                        headerCommand.Parameters.AddWithValue("@carrier", Order.FinalCarrier)
                        headerCommand.Parameters.AddWithValue("@carrier_id", Order.FinalCarrierId)
                        headerCommand.Parameters.AddWithValue("@guides", Order.Guides.ToString)
                        headerCommand.Parameters.AddWithValue("@sale_order_id", Order.sale_order_id)
                        ModelMain._InsertUpdateData(headerCommand)
                    End If
                Else
                    ' Single-guide path: one register call with the whole label and the full
                    ' quoted amount.
                    Dim guideCommand As New MySqlCommand("CALL SP_Creator_RegisterGuides(@sale_order_id, @tracking_number, @carrier, @carrier_id, @service_type, @amount, @label_type, @user_id, @document, @update_header)")
                    guideCommand.Parameters.AddWithValue("@sale_order_id", _Order.sale_order_id)
                    guideCommand.Parameters.AddWithValue("@tracking_number", trackingNumber)
                    guideCommand.Parameters.AddWithValue("@carrier", Order.FinalCarrier)
                    guideCommand.Parameters.AddWithValue("@carrier_id", Order.FinalCarrierId)
                    guideCommand.Parameters.AddWithValue("@service_type", Order.ServiceType)
                    guideCommand.Parameters.AddWithValue("@amount", Order.AmountQuote.ToString)
                    guideCommand.Parameters.AddWithValue("@label_type", Order.LabelType)
                    guideCommand.Parameters.AddWithValue("@user_id", My.Forms.MDIParent1.UserID_lbl.Text)
                    guideCommand.Parameters.AddWithValue("@document", label)
                    guideCommand.Parameters.AddWithValue("@update_header", Order.UpdateHeader)
                    ModelMain._InsertUpdateData(guideCommand)
                End If

                ' Type 2 creates a return record using the product id read from
                ' SaleOrderDetailForm; a non-numeric text there throws after the guides were
                ' registered. Type 3 writes the tracking number to the warranty row.
                Select Case Order.LabelType
                    Case 2
                        CreaDevolucion(Order.sale_order_id, 1, 8, Integer.Parse(Order.FinalCarrierId), CInt(My.Forms.SaleOrderDetailForm.ProductIdTXT.Text), trackingNumber, "", 1)
                    Case 3
                        Dim warrantyCommand As New MySqlCommand("UPDATE sale_order_warranty SET tracking_number = @tracking_number WHERE sale_order_id = @sale_order_id")
                        warrantyCommand.Parameters.AddWithValue("@tracking_number", trackingNumber)
                        warrantyCommand.Parameters.AddWithValue("@sale_order_id", Order.sale_order_id)
                        ModelMain._InsertUpdateData(warrantyCommand)
                End Select

                ' Both conditions are evaluated because And does not short-circuit. In the
                ' COORDINADORA path this can write the same flag the header update above already
                ' set.
                If Order.Guides >= 2 And Order.UpdateHeader = 1 Then
                    Dim flagCommand As New MySqlCommand("UPDATE sale_order_header SET multiguia_flag = @guides WHERE sale_order_id= @sale_order_id")
                    flagCommand.Parameters.AddWithValue("@guides", Order.Guides.ToString)
                    flagCommand.Parameters.AddWithValue("@sale_order_id", Order.sale_order_id)
                    ModelMain._InsertUpdateData(flagCommand)
                End If

                Return True
            Catch ex As Exception
                MsgBox("Error al generar la guia: " + ex.Message, MsgBoxStyle.Exclamation, "Aviso")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Serializes the whole request with Json.NET as the POST body. Only a "Created" status,
        ''' compared without case, counts as success; any other status shows the API's ErrorValue.
        ''' </summary>
        Public Async Function SendRequestShipment() As Task(Of ResponseNewShipment)
            Try
                _apiParamsShipments.Body = JsonConvert.SerializeObject(_requestShipment)

                Dim response As GenericResponse = Await ModelMain._ApiManagerAsync(Of ResponseNewShipment)(_apiParamsShipments, _Order)
                If response Is Nothing Then Return Nothing

                If response.Status <> "Created" Then
                    MsgBox($"Error al generar guia: {response.ErrorValue}", MsgBoxStyle.Exclamation, "Aviso")
                    Return Nothing
                End If

                Return DirectCast(response.Response, ResponseNewShipment)
            Catch ex As Exception
                MsgBox("Error al mandar la petición del pedido: " + ex.Message, MsgBoxStyle.Exclamation, "Aviso")
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Builds new settings for each download, using the given URL and the shipment endpoint's
        ''' headers. It asks the manager for the raw IRestResponse so the PDF bytes can be read
        ''' directly.
        ''' </summary>
        Public Async Function SendRequestLabel(url As String) As Task(Of String)
            Try
                _apiParamsLabel = New ApiManagerParams With {
                    .Url = url,
                    .Source = "Creador .Net - Etiqueta IEnviame",
                    .Method = Method.GET,
                    .Format = DataFormat.Json,
                    .Headers = GetHeadersNParamsDic("ENDPOINT_SHIPMENT_IENVIAME", True, Nothing)
                }

                Dim response As GenericResponse = Await ModelMain._ApiManagerAsync(Of IRestResponse)(_apiParamsLabel, _Order)
                If response Is Nothing Then Return Nothing

                Dim restResponse As IRestResponse = DirectCast(response.Response, IRestResponse)
                ' Nothing in RawBytes makes ToBase64String throw, which the catch turns into a
                ' message and a Nothing result.
                Return Convert.ToBase64String(restResponse.RawBytes)
            Catch ex As Exception
                MsgBox("Error al descargar la etiqueta: " + ex.Message, MsgBoxStyle.Exclamation, "Aviso")
                Return Nothing
            End Try
        End Function

#End Region
    End Class
End Namespace
