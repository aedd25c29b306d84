' Creates a shipping guide with the WSP web service for one sale order and passes the result on
' for storage. _WSP_CreateLabel reads the order, the product and the configured endpoint from
' MySQL, validates and trims the recipient data, and prices the parcel from the tarifas_wsp row
' for the destination city. It then posts a JSON request to the service's crear operation. It uses
' the returned barra to call _WSP_Obtiene_trackings_numbers for the tracking entries, then hands
' them to ModelWarehouse for a single or multi-part guide. Option Compare Text makes the string
' equality tests here case-insensitive.
Option Compare Text

Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Imports Telerik.WinControls.Themes
Imports System.IO
Imports System.Net
Imports System.Text
Imports MerchantBLLWPF
Imports MerchantBLLWPF.Modelos
Imports MerchantBLLWPF.Proveedores
Imports MerchantBLLWPF.wsRedPack
Imports MySqlConnector
Imports Newtonsoft.Json

Partial Public Class ShippmentList
    Inherits Telerik.WinControls.UI.RadForm

    ''' <summary>
    ''' Returns True only when ModelWarehouse gives back a guide document of at least 100
    ''' characters. Every validation failure, duplicate guide or service error returns False,
    ''' because both Exit Function and Return Nothing yield the Boolean default. All validation
    ''' happens before any web call, so nothing is sent for an incomplete order. sale_order_id is
    ''' reused as the guide, barcode, receipt and identifier of the request.
    ''' </summary>
    Private Function _WSP_CreateLabel(sale_order_id, id_rate, carrier_name, service_type, amount) As Boolean

        'declaracion de variables para esta funcion
        Dim jsonToPost As String
        Dim myRet As Boolean = False
        Dim cmdRewarehouse As New MySqlCommand
        Dim cmdReproduct As New MySqlCommand
        Dim cmdReto As New MySqlCommand
        Dim cmdRetarifa As New MySqlCommand
        Dim destinatario As String
        Dim direccion As String
        Dim ciudad As String
        Dim referencia As String
        Dim bultos As String
        Dim alto As String
        Dim ancho As String
        Dim largo As String
        Dim via As String
        Dim tipo_carga As String
        Dim telefono As String
        Dim centro_costo As String
        Dim cliente_merchant As String
        Dim ds_Tarifas As DataSet
        Dim peso_libras As Double
        Dim peso_facturable As Double
        Dim tarifa_base As Double
        Dim kg_adicional_sobre_70kg As Double
        Dim tarifa_kg_adicionales As Double
        Dim tarifa_final As Double

        ''variables para la consulta del almacén desde donde se va a despachar, usamos el warehouse_id guardado en el combo box
        Dim w_Id = ShipmentFormCB.SelectedValue.ToString
        ' The product comes from this label and the warehouse from the combo box above, so the
        ' form must be filled before the call. This line and the queries below run before the Try,
        ' so anything that throws here reaches the caller instead of the Catch.
        Dim wpId = ProductIdLbl.Text

        ''consultas que requerimos para construir la consulta de sle_order_header
        cmdRewarehouse.CommandText = "select * from warehouse where warehouse_id = @warehouse_id;"
        cmdRewarehouse.Parameters.AddWithValue("@warehouse_id", w_Id)
        cmdReproduct.CommandText = "select product_id, product_name, weight, height, width, length, seller_sku from product where product_id = @product_id;"
        cmdReproduct.Parameters.AddWithValue("@product_id", wpId)
        ' The join returns one row per sale_order_detail line of the order. Only the first row is
        ' read below, so bultos and the quantities passed on come from the first detail line.
        cmdReto.CommandText = "SELECT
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
            b.quantity
            FROM
            sale_order_header AS a
            inner join sale_order_detail as b on a.sale_order_id=b.sale_order_id            
            WHERE a.sale_order_id = @sale_order_id;"
        cmdReto.Parameters.AddWithValue("@sale_order_id", sale_order_id)
        Dim into_w_ro_wp As DataSet = ModelMain._GetDataSet(cmdRewarehouse, "info_from")
        Dim infproduct_w_ro_wp As DataSet = ModelMain._GetDataSet(cmdReproduct, "info_product")
        Dim into_w_ro_wp_r As DataSet = ModelMain._GetDataSet(cmdReto, "info_to")

        'seccion endpointn


        Dim cmdSentenciaSQL As New MySqlCommand
        'Obtenemos las direcciones de endpoint guardadas en la tabla m_configuration.
        cmdSentenciaSQL.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENDPOINT_WSP';"
        ' The stored endpoint is used as a prefix: operation names such as crear are appended
        ' directly with no separator added. The API key read next is sent in the X-AUTH-TOKEN
        ' header.
        Dim endpoint_wsp As String = ModelMain._execScalar(cmdSentenciaSQL)

        ' The same command object is reused and only its text changes; neither query has
        ' parameters.
        cmdSentenciaSQL.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENDPOINT_WSP_APIKEY';"
        Dim endpoint_wsp_apikey As String = ModelMain._execScalar(cmdSentenciaSQL)


        Try

            ' The value is stored as a String, so it is sent as a quoted JSON string. It is also
            ' passed as the client code to the tracking lookup.
            cliente_merchant = 2190

            ' An order with no rows makes Rows(0) throw here, inside the Try. The Catch then
            ' reports the error and the function returns False.
            If IsDBNull(into_w_ro_wp_r.Tables(0).Rows(0).Item("shipping_recipient")) Then
                MsgBox("Complete el campo shipping_recipient")
                Exit Function
            Else
                destinatario = into_w_ro_wp_r.Tables(0).Rows(0).Item("shipping_recipient")
                ' Names, city and phone are cut to 80 characters and the address to 120 before
                ' they are sent to the service.
                If Len(destinatario) > 80 Then destinatario = destinatario.ToString.Substring(0, 80)
            End If



            If IsDBNull(into_w_ro_wp_r.Tables(0).Rows(0).Item("shipping_address1")) Then
                RadMessageBox.Show("Direccion Incompleta", "Error", MessageBoxButtons.OK, RadMessageIcon.Error)
                Exit Function
            Else
                direccion = into_w_ro_wp_r.Tables(0).Rows(0).Item("shipping_address1")
            End If

            If IsDBNull(into_w_ro_wp_r.Tables(0).Rows(0).Item("shipping_address1")) Then
                RadMessageBox.Show("Direccion Incompleta", "Error", MessageBoxButtons.OK, RadMessageIcon.Error)
                Exit Function
            Else
                ' The two address lines are joined with a comma and cut to 120 characters. CR and
                ' LF are removed only after that cut, so the final text can be shorter than 120.
                direccion = direccion & ", " & into_w_ro_wp_r.Tables(0).Rows(0).Item("shipping_address2")
                If Len(direccion) > 120 Then direccion = direccion.ToString.Substring(0, 120)
                direccion = direccion.ToString.Replace(vbCr, String.Empty)
                direccion = direccion.ToString.Replace(vbLf, String.Empty)
            End If


            If IsDBNull(into_w_ro_wp_r.Tables(0).Rows(0).Item("shipping_city")) Then
                MsgBox("Complete el campo shipping_city")
                Exit Function
            Else
                ' The upper-cased, trimmed city is sent as P_COMUNA and is also the comuna key for
                ' the tarifas_wsp lookup below.
                ciudad = into_w_ro_wp_r.Tables(0).Rows(0).Item("shipping_city").ToString.ToUpper.Trim
                If Len(ciudad) > 80 Then ciudad = ciudad.ToString.Substring(0, 80)
            End If

            referencia = sale_order_id
            bultos = into_w_ro_wp_r.Tables(0).Rows(0).Item("quantity")
            ' Each dimension must be present and greater than zero. This keeps the volumetric
            ' weight below at 1 or more after rounding up, so billable weight never falls under
            ' the first price band.
            If IsDBNull(infproduct_w_ro_wp.Tables(0).Rows(0).Item("height")) Then
                MsgBox("Complete campo Altura para el producto")
                Exit Function
            ElseIf infproduct_w_ro_wp.Tables(0).Rows(0).Item("height") <= 0 Then
                MsgBox("Complete campo Altura para el producto")
                Exit Function
            Else
                alto = infproduct_w_ro_wp.Tables(0).Rows(0).Item("height")
            End If
            If IsDBNull(infproduct_w_ro_wp.Tables(0).Rows(0).Item("width")) Then
                MsgBox("Complete campo Ancho para el producto")
                Exit Function
            ElseIf infproduct_w_ro_wp.Tables(0).Rows(0).Item("width") <= 0 Then
                MsgBox("Complete campo Ancho para el producto")
                Exit Function
            Else
                ancho = infproduct_w_ro_wp.Tables(0).Rows(0).Item("width")
            End If
            If IsDBNull(infproduct_w_ro_wp.Tables(0).Rows(0).Item("length")) Then
                MsgBox("Complete campo Largo para el producto")
                Exit Function
            ElseIf infproduct_w_ro_wp.Tables(0).Rows(0).Item("length") <= 0 Then
                MsgBox("Complete campo Largo para el producto")
                Exit Function
            Else
                largo = infproduct_w_ro_wp.Tables(0).Rows(0).Item("length")
            End If
            cmdRetarifa.CommandText = "select * from tarifas_wsp where comuna= @comuna;"
            cmdRetarifa.Parameters.AddWithValue("@comuna", ciudad)
            ds_Tarifas = ModelMain._GetDataSet(cmdRetarifa, "info_tarifas")
            If ds_Tarifas.Tables(0).Rows.Count > 0 Then

                ' Volumetric weight is length × width × height / 5000, rounded up to a whole
                ' number. Example: 40 × 30 × 20 = 24000, and 24000 / 5000 = 4.8, which rounds up
                ' to 5.
                peso_libras = (infproduct_w_ro_wp.Tables(0).Rows(0).Item("length") * _
                               infproduct_w_ro_wp.Tables(0).Rows(0).Item("width") * _
                               infproduct_w_ro_wp.Tables(0).Rows(0).Item("height")) / 5000

                peso_libras = Math.Ceiling(peso_libras)

                'sacamos el peso facturable
                If peso_libras > infproduct_w_ro_wp.Tables(0).Rows(0).Item("weight") Then

                    ' Billable weight is the larger of the volumetric and the stored weight, and
                    ' the stored weight is not rounded. With volumetric 5 and stored 3.2 it is 5;
                    ' with stored 7.3 it is 7.3.
                    peso_facturable = peso_libras
                Else
                    peso_facturable = infproduct_w_ro_wp.Tables(0).Rows(0).Item("weight")

                End If

                ' Only kilos above 70 are charged extra: a billable weight of 75 gives 5 extra
                ' kilos.
                kg_adicional_sobre_70kg = 0
                If peso_facturable > 70 Then kg_adicional_sobre_70kg = peso_facturable - 70

                tarifa_final = 0
                ' The bands are half-open on the upper end: 4.9 uses CLP_1_a_5_kgs, 5 uses
                ' CLP_5_a_10_kgs, and 45 uses CLP_40_a_50_kgs.
                If peso_facturable >= 1 And peso_facturable < 5 Then
                    tarifa_base = ds_Tarifas.Tables(0).Rows(0).Item("CLP_1_a_5_kgs")

                ElseIf peso_facturable >= 5 And peso_facturable < 10 Then
                    tarifa_base = ds_Tarifas.Tables(0).Rows(0).Item("CLP_5_a_10_kgs")

                ElseIf peso_facturable >= 10 And peso_facturable < 15 Then
                    tarifa_base = ds_Tarifas.Tables(0).Rows(0).Item("CLP_10_a_15_kgs")

                ElseIf peso_facturable >= 15 And peso_facturable < 20 Then
                    tarifa_base = ds_Tarifas.Tables(0).Rows(0).Item("CLP_15_a_20_kgs")

                ElseIf peso_facturable >= 20 And peso_facturable < 25 Then
                    tarifa_base = ds_Tarifas.Tables(0).Rows(0).Item("CLP_20_a_25_kgs")

                ElseIf peso_facturable >= 25 And peso_facturable < 30 Then
                    tarifa_base = ds_Tarifas.Tables(0).Rows(0).Item("CLP_25_a_30_kgs")

                ElseIf peso_facturable >= 30 And peso_facturable < 35 Then
                    tarifa_base = ds_Tarifas.Tables(0).Rows(0).Item("CLP_30_a_35_kgs")

                ElseIf peso_facturable >= 35 And peso_facturable < 40 Then
                    tarifa_base = ds_Tarifas.Tables(0).Rows(0).Item("CLP_35_a_40_kgs")

                ElseIf peso_facturable >= 40 And peso_facturable < 50 Then
                    tarifa_base = ds_Tarifas.Tables(0).Rows(0).Item("CLP_40_a_50_kgs")

                ElseIf peso_facturable >= 50 And peso_facturable < 60 Then
                    tarifa_base = ds_Tarifas.Tables(0).Rows(0).Item("CLP_50_a_60_kgs")

                ElseIf peso_facturable >= 60 And peso_facturable < 70 Then
                    tarifa_base = ds_Tarifas.Tables(0).Rows(0).Item("CLP_60_a_70_kgs")

                Else
                    ' The Else covers 70 and above: the 60–70 rate plus the extra kilos times
                    ' kg_adicional. For 75 kg this is the 60–70 rate plus 5 × kg_adicional; at
                    ' exactly 70 it is the 60–70 rate alone.
                    tarifa_base = ds_Tarifas.Tables(0).Rows(0).Item("CLP_60_a_70_kgs")
                    tarifa_kg_adicionales = kg_adicional_sobre_70kg * ds_Tarifas.Tables(0).Rows(0).Item("kg_adicional")
                    tarifa_final = tarifa_base + tarifa_kg_adicionales

                End If
                ' Below 70 kg tarifa_final is still 0 at this point, so it takes the base rate.
                ' The result is rounded to two decimals and later passed to ModelWarehouse.
                If tarifa_final = 0 Then tarifa_final = tarifa_base
                tarifa_final = Math.Round(tarifa_final, 2)

            Else
                ' Without a tariff row for the city, the function stops with False before any
                ' request is sent.
                RadMessageBox.Show("no existen tarifas para este destino", "Error", MessageBoxButtons.OK, RadMessageIcon.Error)
                Exit Function
            End If

            via = ds_Tarifas.Tables(0).Rows(0).Item("via")
            ' The text is upper-cased before Contains, so any via value containing TERR in any
            ' case maps to TERR. Every other text maps to AER.
            If via.ToString.ToUpper.Contains("TERR") Then
                via = "TERR"
            Else
                via = "AER"
            End If


            tipo_carga = "CARGA"
            centro_costo = "00001"

            ' A missing phone is sent as an empty string rather than left out of the body.
            If IsDBNull(into_w_ro_wp_r.Tables(0).Rows(0).Item("shipping_phone")) Then
                telefono = ""
            Else
                telefono = into_w_ro_wp_r.Tables(0).Rows(0).Item("shipping_phone")
                If Len(telefono) > 80 Then telefono = telefono.ToString.Substring(0, 80)
            End If

            Dim barra As String = sale_order_id
            ' Converting the Double to String uses the current culture's number format, so the
            ' decimal separator of P_PESO follows the machine settings.
            Dim peso_final As String = peso_facturable
            Dim boleta As String = sale_order_id
            Dim valor As String = "1"
            Dim identificador As String = sale_order_id
            Dim cobro As String = "0"
            Dim email As String = ""

            endpoint_wsp &= "crear"
            ' The request is a JSON POST to the endpoint prefix plus crear, with the API key in
            ' the X-AUTH-TOKEN header.
            Dim request = DirectCast(WebRequest.Create(endpoint_wsp), HttpWebRequest)
            request.Headers("cache-control") = "no-cache"
            request.Headers("X-AUTH-TOKEN") = endpoint_wsp_apikey
            request.Method = "POST"
            request.ContentType = "application/json"
            ' Every value goes through JsonQuoted, so dimensions, weight and counts are sent as
            ' JSON strings. Quotes or backslashes in names and addresses are escaped instead of
            ' breaking the body.
            jsonToPost = "{""P_COD_CLIENTE"": " & JsonQuoted(cliente_merchant) & ",
                        ""P_NOMBRE"": " & JsonQuoted(destinatario) & ",
                        ""P_DIRECCION"": " & JsonQuoted(direccion) & ",  
                        ""P_COMUNA"": " & JsonQuoted(ciudad) & ",
                        ""P_GUIA"":  " & JsonQuoted(referencia) & ",
                        ""P_BULTOS"":  " & JsonQuoted(bultos) & ",
                        ""P_ALTO"":  " & JsonQuoted(alto) & ",
                        ""P_ANCHO"":  " & JsonQuoted(ancho) & ",
                        ""P_LARGO"":  " & JsonQuoted(largo) & ",
                        ""P_BULTOS"":  " & JsonQuoted(bultos) & ",
                        ""P_VIA"":  " & JsonQuoted(via) & ",
                        ""P_TIPO_CARGA"":  " & JsonQuoted(tipo_carga) & ",
                        ""P_CENTRO_COSTO"":  " & JsonQuoted(centro_costo) & ",
                        ""P_TELEFONO"":  " & JsonQuoted(telefono) & ",
                        ""P_BARRA"":  " & JsonQuoted(barra) & ",
                        ""P_PESO"":  " & JsonQuoted(peso_final) & ",
                        ""P_BOLETA"": " & JsonQuoted(boleta) & ",
                        ""P_VALOR"":  " & JsonQuoted(valor) & ",
                        ""P_IDENTIFICADOR"":  " & JsonQuoted(identificador) & ",
                        ""P_COBRO"":  " & JsonQuoted(cobro) & ",
                        ""P_EMAIL"":  " & JsonQuoted(email) & "
                     }"

            Using requestStream = request.GetRequestStream()
                ' The count passed is the UTF-8 byte length, not the character count, so names
                ' with accented letters are written in full.
                requestStream.Write(Encoding.UTF8.GetBytes(jsonToPost), 0, Encoding.UTF8.GetBytes(jsonToPost).Count)
            End Using

            Dim result As String
            ' GetResponse throws on HTTP error statuses and on network failures, and the Catch
            ' shows and logs those errors.
            Using httpResponse = DirectCast(request.GetResponse(), HttpWebResponse)
                Using reader As New StreamReader(httpResponse.GetResponseStream())
                    result = reader.ReadToEnd()
                End Using
            End Using
            Dim jString = result 'Convierto datos obtenidos de los proveedores a modelo.
            Dim model As AtributosRespuestaWsp = JsonConvert.DeserializeObject(Of AtributosRespuestaWsp)(jString)

            'seccion final: uso de modelo proveedor wsp para registrar en la lista para push a BD
            Dim success = model.Response.Success.ToString
            ' Under Option Compare Text this is a case-insensitive comparison, so both True and
            ' true count as success.
            If (success = "true") Then
                ' The service reports an existing guide through the barra text. In that case no
                ' tracking lookup or guide storage happens, and the function returns False.
                If model.Response.Respuesta(0).Barra.ToString.Contains("YA EXISTE") Then
                    MsgBox("Ya se creo una guia previamente para este pedido:" & sale_order_id, MsgBoxStyle.Critical, "Error")
                    Exit Function
                End If
                ' Only the first Respuesta entry is used; its barra drives the tracking lookup
                ' below.
                Dim IdInsercion = model.Response.Respuesta(0).IdInsercion.ToString
                Dim IdProceso = model.Response.Respuesta(0).IdProceso.ToString
                Dim wsp_barra = model.Response.Respuesta(0).Barra.ToString
                Dim wsp_Identificador = model.Response.Respuesta(0).Identificador.ToString
                Dim wsp_Boleta = model.Response.Respuesta(0).Boleta.ToString
                Dim wsp_Guia = model.Response.Respuesta(0).Guia.ToString

                Dim mdTrackingNumbers As New AtributosRespuestaWspConsultaId
                Dim wspSkus As Object = infproduct_w_ro_wp.Tables(0).Rows(0).Item("seller_sku")
                Dim wspQuantities As Object = into_w_ro_wp_r.Tables(0).Rows(0).Item("quantity")
                Dim wspNames As Object = infproduct_w_ro_wp.Tables(0).Rows(0).Item("product_name")
                Dim shipment_typecnst = "WSP"
                Dim wspMultiGuia As String = ""
                ' This is the second request, for the tracking entries of the returned barra. A
                ' Nothing result means that call has already shown and logged its own error.
                mdTrackingNumbers = _WSP_Obtiene_trackings_numbers(cliente_merchant, wsp_barra)

                ''Consulta a la tabla sale_order_detail para saber si es multiguia
                Dim consulta_multiguia As New MySqlCommand
                ' multiguia is '1' when the product has a nonzero package_quantity and the ordered
                ' quantity is larger, for example quantity 5 with package_quantity 2. A
                ' package_quantity of 0 always gives '0'. Only the first row is read.
                consulta_multiguia.CommandText = "select if((package_quantity <> 0), if((a.quantity >  b.package_quantity), '1', '0'),'0') as multiguia from sale_order_detail as a inner join product as b on a.product_id=b.product_id where a.sale_order_id=@sale_order_id;"
                consulta_multiguia.Parameters.AddWithValue("@sale_order_id", sale_order_id)
                Dim ds_multiguia As DataSet = ModelMain._GetDataSet(consulta_multiguia, "multiguia")
                Dim multiguia = ds_multiguia.Tables(0).Rows(0).Item("multiguia")


                If Not IsNothing(mdTrackingNumbers) Then
                    ' The multi-part path needs both more than one tracking entry and multiguia =
                    ' 1; the string '1' is converted for the numeric comparison. Otherwise the
                    ' single-guide path uses only Data(0). And evaluates both operands.
                    If mdTrackingNumbers.Response.Data.Count > 1 And multiguia = 1 Then
                        If mdTrackingNumbers.Response.Success = "true" Then
                            Dim shipping_recipient_wsp = mdTrackingNumbers.Response.Data(0).Nombre.ToString
                            Dim shipping_address1_wsp = mdTrackingNumbers.Response.Data(0).Direccion.ToString
                            Dim shipping_city_wsp = mdTrackingNumbers.Response.Data(0).Destino.ToString
                            Dim wspTrackingNumber As Object = mdTrackingNumbers.Response.Data(0).TrackingNumber.ToString

                            ' _CreaMultiGuiaWSP also gets the whole tracking model, while the
                            ' single-guide call gets only the fields of the first entry.
                            wspMultiGuia = ModelWarehouse._CreaMultiGuiaWSP(sale_order_id, wspMultiGuia, wpId, wspSkus, wspQuantities, shipment_typecnst, service_type, w_Id, wspTrackingNumber, IdProceso, wsp_barra, wsp_Identificador, wsp_Boleta, wsp_Guia, wspNames, shipping_recipient_wsp, shipping_address1_wsp, shipping_city_wsp, mdTrackingNumbers, tarifa_final)

                            ' A returned document shorter than 100 characters counts as a failed
                            ' guide. On success, this path returns without a confirmation message
                            ' and without calling _addRequestTrack.
                            If Len(wspMultiGuia) < 100 Then
                                MsgBox("No se pudo generar guia: Documento Vacio", MsgBoxStyle.Critical, "Error")
                                Return False
                            Else
                                Return True
                            End If
                        Else
                            Return False
                        End If
                    Else
                        If mdTrackingNumbers.Response.Success = "true" Then
                            Dim shipping_recipient_wsp = mdTrackingNumbers.Response.Data(0).Nombre.ToString
                            Dim shipping_address1_wsp = mdTrackingNumbers.Response.Data(0).Direccion.ToString
                            Dim shipping_city_wsp = mdTrackingNumbers.Response.Data(0).Destino.ToString
                            Dim wspTrackingNumber As Object = mdTrackingNumbers.Response.Data(0).TrackingNumber.ToString
                            wspMultiGuia = ModelWarehouse._CreaGuiaWSP(sale_order_id, wspMultiGuia, wpId, wspSkus, wspQuantities, shipment_typecnst, service_type, w_Id, wspTrackingNumber, IdProceso, wsp_barra, wsp_Identificador, wsp_Boleta, wsp_Guia, wspNames, shipping_recipient_wsp, shipping_address1_wsp, shipping_city_wsp, tarifa_final)

                            If Len(wspMultiGuia) < 100 Then
                                MsgBox("No se pudo generar guia: Documento Vacio", MsgBoxStyle.Critical, "Error")
                                Return False
                            Else
                                MsgBox("Se creo correctamente la guia para este pedido: " & sale_order_id, MsgBoxStyle.Information, "Aviso")
                                ' The log key is the order id shown on SaleOrderDetailForm, not
                                ' the sale_order_id argument.
                                ModelMain._addRequestTrack(jsonToPost, result, "0", SaleOrderDetailForm.SaleOrderIdTxt.Text, shipment_typecnst)
                                Return True
                            End If
                        Else
                            Return False
                        End If

                    End If
                Else
                    ' This is reached when the tracking lookup returned Nothing. The create
                    ' response becomes the exception text, so the Catch shows it and logs it.
                    Throw New Exception(jString)
                End If

            Else
                ' When Success is not true, the raw service response becomes the exception
                ' message.
                Throw New Exception(jString)
            End If
        Catch ex As Exception
            ' Every failure inside the Try ends here. The error is shown and logged with the
            ' request body, which is still Nothing if the failure came before the body was built.
            ' Return Nothing then gives False.
            Dim response = ex.Message
            MsgBox("Ocurrio un error al crear guia: " & Environment.NewLine & ex.Message, MsgBoxStyle.Critical, "Error")
            ModelMain._addRequestTrack(jsonToPost, response, "0", SaleOrderDetailForm.SaleOrderIdTxt.Text, "Merch Sr. Envios")
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Posts the client code and barra to the consultaDespachosID operation and returns the
    ''' deserialized tracking list. On any error it shows and logs the error and returns Nothing,
    ''' which the caller checks for. It reads the endpoint and key from m_configuration itself
    ''' instead of receiving them.
    ''' </summary>
    Private Function _WSP_Obtiene_trackings_numbers(codigo_cliente, barra) As AtributosRespuestaWspConsultaId
        Dim cmdSentenciaSQL As New MySqlCommand
        'Obtenemos las direcciones de endpoint guardadas en la tabla m_configuration.
        cmdSentenciaSQL.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENDPOINT_WSP';"
        Dim endpoint_wsp As String = ModelMain._execScalar(cmdSentenciaSQL)

        cmdSentenciaSQL.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENDPOINT_WSP_APIKEY';"
        Dim endpoint_wsp_apikey As String = ModelMain._execScalar(cmdSentenciaSQL)
        Dim response As String
        Dim jsonToPost As String
        Try

            ' The operation name is appended to a local copy of the endpoint, so the configured
            ' value stays as a bare prefix.
            endpoint_wsp &= "consultaDespachosID"
            Dim request = DirectCast(WebRequest.Create(endpoint_wsp), HttpWebRequest)
            request.Headers("cache-control") = "no-cache"
            request.Headers("X-AUTH-TOKEN") = endpoint_wsp_apikey
            request.Method = "POST"
            request.ContentType = "application/json"
            jsonToPost = "{""P_COD_CLIENTE"": " & JsonQuoted(codigo_cliente) & ",
                        ""P_BARRA"":  " & JsonQuoted(barra) & "
                     }"


            Using requestStream = request.GetRequestStream()
                ' As in the create request, the length written is the UTF-8 byte count of the
                ' body.
                requestStream.Write(Encoding.UTF8.GetBytes(jsonToPost), 0, Encoding.UTF8.GetBytes(jsonToPost).Count)
            End Using

            Using httpResponse = DirectCast(request.GetResponse(), HttpWebResponse)
                Using reader As New StreamReader(httpResponse.GetResponseStream())
                    response = reader.ReadToEnd()
                End Using
            End Using

            Dim jString = response 'Convierto datos obtenidos de los proveedores a modelo.
            ' The model is returned without checking Response.Success or Data; the caller checks
            ' both.
            Dim model As AtributosRespuestaWspConsultaId = JsonConvert.DeserializeObject(Of AtributosRespuestaWspConsultaId)(jString)

            'seccion final: uso de modelo proveedor wsp para registrar en la lista para push a BD
            Return model


        Catch ex As Exception
            response = ex.Message
            ' The request body is assigned before any network call, but the endpoint read and
            ' request creation can fail first, leaving jsonToPost as Nothing in this log entry.
            MsgBox("Ocurrio un error al crear guia: " & Environment.NewLine & ex.Message, MsgBoxStyle.Critical, "Error")
            ModelMain._addRequestTrack(jsonToPost, response, "0", SaleOrderDetailForm.SaleOrderIdTxt.Text, "Merch Sr. Envios")
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Converts any value to text and returns it as a quoted, escaped JSON string literal.
    ''' Convert.ToString turns Nothing and DBNull into empty text, so such values come out as an
    ''' empty quoted string. A double quote inside a name gets a backslash before it.
    ''' </summary>
    Private Shared Function JsonQuoted(value As Object) As String
        Return JsonConvert.ToString(Convert.ToString(value))
    End Function

End Class
