Imports System.Data.OleDb
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports MerchantBLLWPF
Imports MerchantBLLWPF.wsRedPack
Imports MerchantBLLWPF.wsRedPack.Guia
Imports Newtonsoft.Json.Linq
Imports Telerik.WinControls
Imports Telerik.WinControls.UI

Partial Public Class ShippmentList
    Inherits Telerik.WinControls.UI.RadForm

#Region "RedPack"
    ''' <summary>
    ''' Requests RedPack shipping quotes for a sale order and then turns the chosen quote into a
    ''' stored label. RedPack_Quote reads the account ID, PIN and client value from m_configuration,
    ''' plus the selected warehouse and the first available RedPack folio. It builds a
    ''' single-package Guia in the shared guia field and first asks coberturaNacional whether the
    ''' destination zip code has a home-delivery service. Only if it does, it calls
    ''' cotizacionNacional and adds the matching rates to DataGridViewSrEnvios. RedPack_label must
    ''' run after a quote, because it reuses that same guia for the documentacion call, then saves
    ''' the tracking number and label and marks the folio as used.
    ''' </summary>
    Sub RedPack_Quote(sale_order_id As String, info_to As DataTable, info_from As DataTable, info_product As DataTable)
        'Cotizador de productos

        Dim mySqlCmd As New MySqlConnector.MySqlCommand

        mySqlCmd.CommandText = "SELECT value FROM m_configuration WHERE name='RedPack_ID'"
        ' These configuration values are the credentials passed to every web service call below;
        ' the ID is converted to Integer while the PIN and client value are kept as returned.
        Dim id As Integer = ModelMain._execScalar(mySqlCmd)
        mySqlCmd.CommandText = "SELECT value FROM m_configuration WHERE name='RedPack_PIN'"
        Dim Pin = ModelMain._execScalar(mySqlCmd)
        mySqlCmd.CommandText = "SELECT value FROM m_configuration WHERE name='RedPack_Cliente'"
        Dim Contrato_cliente = ModelMain._execScalar(mySqlCmd)

        mySqlCmd.CommandText = "select * from warehouse where warehouse_id = @warehouse_id"
        ' The warehouse selected in ShipmentFormCB is the sender, and the parameters are cleared
        ' afterwards so the reused command carries no stale parameter into the folio query.
        mySqlCmd.Parameters.AddWithValue("@warehouse_id", Me.ShipmentFormCB.SelectedValue)
        Dim res_warehouse As DataTable = ModelMain._GetDataTable(mySqlCmd)
        mySqlCmd.Parameters.Clear()

        ' This runs outside the Try, so a missing warehouse row throws to the caller instead of
        ' being logged.
        Dim row_warehouse As DataRow = res_warehouse.Rows(0)

        'Consultar el folio de redpack
        mySqlCmd.CommandText = "SELECT folio FROM sale_order_folio WHERE estatus=1 AND carrier_id=6;"
        ' The query has no ORDER BY, so any folio with estatus 1 for carrier 6 may be returned; it
        ' goes into the shared folioredpack field as the guide number.
        folioredpack = ModelMain._execScalar(mySqlCmd)

        Dim strRequest As String
        ' It starts empty so the Catch still has a request string to log when a failure happens
        ' before serialization.
        strRequest = ""
        Try
            Dim ws As New wsRedPack.RedpackWS
            ' Assigned to the shared field, not a local, so RedPack_label can send this same
            ' shipment later.
            guia = New wsRedPack.Guia
            guia.moneda = Contrato_cliente
            guia.numeroDeGuia = folioredpack
            guia.referencia = sale_order_id
            guia.flag = 0
            ' The web service proxy sends a value-type field only when its matching Specified flag
            ' is True, so each numeric field set here has its flag set as well.
            guia.flagSpecified = True

            Dim tipoEntrega As New wsRedPack.IdDesc
            tipoEntrega.id = 2
            tipoEntrega.descripcion = ""
            tipoEntrega.idSpecified = True

            guia.tipoEntrega = tipoEntrega

            Dim tipoEnvio As New wsRedPack.IdDesc
            tipoEnvio.id = 1
            tipoEnvio.descripcion = ""
            tipoEnvio.idSpecified = True

            guia.tipoEnvio = tipoEnvio

            Dim tipoIdentificacion As New wsRedPack.IdDesc
            tipoIdentificacion.id = 0
            tipoIdentificacion.descripcion = ""
            tipoIdentificacion.idSpecified = True

            guia.tipoIdentificacion = tipoIdentificacion

            Dim telefonosconsignatario As New List(Of wsRedPack.Telefono)
            Dim telefonoconsignatario As New wsRedPack.Telefono
            ' Only the first row of info_to is read; the destination phone is the only phone sent,
            ' with "NA" placeholders for area code and extension.
            telefonoconsignatario.telefono = info_to.Rows(0)("shipping_phone")
            telefonoconsignatario.LADA = "NA"
            telefonoconsignatario.extension = "NA"
            telefonosconsignatario.Add(telefonoconsignatario)

            Dim consignatario As New wsRedPack.Direccion
            consignatario.nombre_Compania = info_to.Rows(0)("shipping_recipient")
            consignatario.calle = info_to.Rows(0)("shipping_address1")
            consignatario.colonia_Asentamiento = info_to.Rows(0)("shipping_neighborhood")
            ' Integer.Parse drops leading zeros, e.g. "06600" becomes 6600, and a non-numeric zip
            ' throws into the Catch, so no rates are shown.
            consignatario.codigoPostal = Integer.Parse(info_to.Rows(0)("shipping_zipcode").ToString())
            consignatario.numeroExterior = info_to.Rows(0)("shipping_address2")
            consignatario.numeroInterior = "NA"
            consignatario.codigoPostalSpecified = True
            consignatario.ciudad = info_to.Rows(0)("shipping_city")
            consignatario.estado = info_to.Rows(0)("shipping_state")
            consignatario.contacto = info_to.Rows(0)("shipping_recipient")
            consignatario.email = "NA"
            consignatario.pais = "México"
            ' ToString turns a DBNull comment into an empty string instead of failing the
            ' assignment.
            consignatario.referenciaUbicacion = info_to.Rows(0)("comments").ToString()
            consignatario.telefonos = telefonosconsignatario.ToArray

            guia.consignatario = consignatario

            Dim telefonosremitente As New List(Of wsRedPack.Telefono)
            Dim telefonoremitente As New wsRedPack.Telefono
            telefonoremitente.telefono = row_warehouse("contact_phone")
            telefonoremitente.LADA = "NA"
            telefonoremitente.extension = "NA"
            telefonosremitente.Add(telefonoremitente)

            Dim remitente As New wsRedPack.Direccion
            remitente.nombre_Compania = row_warehouse("company")
            remitente.calle = row_warehouse("address_1")
            ' The warehouse's address_2 is sent as the neighborhood, and address_1 fills both the
            ' street and the exterior number.
            remitente.colonia_Asentamiento = row_warehouse("address_2")
            remitente.codigoPostal = Integer.Parse(row_warehouse("zipcode").ToString())
            remitente.numeroExterior = row_warehouse("address_1")
            remitente.numeroInterior = "NA"
            remitente.codigoPostalSpecified = True
            remitente.ciudad = row_warehouse("city")
            remitente.estado = row_warehouse("state")
            remitente.contacto = row_warehouse("contact_name")
            remitente.email = row_warehouse("contact_email")
            remitente.pais = "México"
            remitente.referenciaUbicacion = "NA"
            remitente.telefonos = telefonosremitente.ToArray

            guia.remitente = remitente

            'paquetes
            'por el momento solo se tiene un solo paquete
            Dim paquete As New wsRedPack.Paquete
            ' Zero defaults remain whenever the product value below cannot be parsed.
            paquete.alto = 0
            paquete.ancho = 0
            paquete.largo = 0
            paquete.peso = 0
            paquete.consecutivo = 0
            paquete.altoSpecified = True
            paquete.anchoSpecified = True
            paquete.largoSpecified = True
            paquete.pesoSpecified = True
            paquete.consecutivoSpecified = True

            Dim stralto = info_product.Rows(0)("height").ToString
            ' TryParse writes the parsed value or 0, so "12.5" gives 12.5 and an empty or DBNull
            ' height gives 0, without raising an error.
            Single.TryParse(stralto, paquete.alto)
            Dim strancho = info_product.Rows(0)("width").ToString
            Single.TryParse(strancho, paquete.ancho)
            Dim strlargo = info_product.Rows(0)("length").ToString
            Single.TryParse(strlargo, paquete.largo)
            Dim strpeso = info_product.Rows(0)("weight").ToString
            Single.TryParse(strpeso, paquete.peso)

            ' The first product row's SKU describes the single package.
            paquete.descripcion = info_product.Rows(0)("seller_sku")

            Dim paquetes As New List(Of wsRedPack.Paquete)
            paquetes.Add(paquete)

            guia.paquetes = paquetes.ToArray

            Dim guias As New List(Of wsRedPack.Guia)
            guias.Add(guia)

            ' The full request is captured before any web call so both the quote log and the error
            ' log can record it.
            strRequest = Newtonsoft.Json.JsonConvert.SerializeObject(guias)

            ' A separate Guia holding only the two zip codes is enough for the coverage check.
            Dim guiaagencia As New wsRedPack.Guia
            guiaagencia.remitente = New wsRedPack.Direccion
            guiaagencia.remitente.codigoPostal = Integer.Parse(row_warehouse("zipcode").ToString())
            guiaagencia.remitente.codigoPostalSpecified = True
            guiaagencia.consignatario = New wsRedPack.Direccion
            guiaagencia.consignatario.codigoPostal = Integer.Parse(info_to.Rows(0)("shipping_zipcode").ToString())
            guiaagencia.consignatario.codigoPostalSpecified = True

            Dim guias_agencias As New List(Of wsRedPack.Guia)
            guias_agencias.Add(guiaagencia)

            ' The coverage response replaces the list, so guias_agencias now holds RedPack's
            ' answer rather than the request.
            guias_agencias = ws.coberturaNacional(Pin, id, True, guias_agencias.ToArray).ToList


            Dim strRequest_guias_agencia = Newtonsoft.Json.JsonConvert.SerializeObject(guiaagencia)

            ' The log uses the sale order id from SaleOrderDetailForm, not the sale_order_id
            ' argument.
            ModelMain._addRequestTrack(strRequest_guias_agencia, Newtonsoft.Json.JsonConvert.SerializeObject(guias_agencias), "0", SaleOrderDetailForm.SaleOrderIdTxt.Text, "Merch Cobertura RedPack")

            ' If the response holds no Guia, indexing throws and the Catch logs the error.
            guiaagencia = guias_agencias(0)

            Dim agenciadomicilio As Boolean = False

            ' The flag becomes True as soon as any service's equivalencia equals "DOMICILIO",
            ' ignoring case; the loop keeps scanning but cannot reset it.
            For Each cotizacion As wsRedPack.Cotizacion In guiaagencia.cotizaciones
                If (String.Compare(cotizacion.tipoServicio.equivalencia, "DOMICILIO", StringComparison.CurrentCultureIgnoreCase) = 0) Then
                    agenciadomicilio = True
                End If
            Next

            ' Without home delivery nothing is quoted or logged beyond the coverage call, and the
            ' grid gets no RedPack rows.
            If agenciadomicilio = True Then
                guias = ws.cotizacionNacional(Pin, id, True, guias.ToArray).ToList
                ' The shared guia now holds the quoted response, which RedPack_label later strips
                ' of its quote data.
                guia = guias(0)

                strRequest_guias_agencia = Newtonsoft.Json.JsonConvert.SerializeObject(guia)

                ' Only the first result status is checked; 1 means the rates can be shown.
                If guia.resultadoConsumoWS.Item(0).estatus = 1 Then
                    For Each coter As wsRedPack.Cotizacion In guia.cotizaciones
                        ' Only service type id 2 is offered, the same id RedPack_label sets when
                        ' it documents the shipment.
                        If (coter.tipoServicio.id = 2) Then
                            ' Each row puts a False selection flag first, then the carrier label,
                            ' service description, "10", the returned tarifa and "x7".
                            Me.DataGridViewSrEnvios.Rows.Add(New String() {False, "REDPACK MKZ", coter.tipoServicio.descripcion, "10", coter.tarifa, "x7"})
                        End If
                    Next
                End If

                ' The quote exchange is logged whether or not the status was 1.
                ModelMain._addRequestTrack(strRequest, Newtonsoft.Json.JsonConvert.SerializeObject(guias), "0", SaleOrderDetailForm.SaleOrderIdTxt.Text, "Merch Cotizacion RedPack")
            End If


        Catch ex As Exception
            Dim err = ex.Message
            ' Any failure inside the Try, from parsing to the web calls, ends up here and is
            ' logged with the original request.
            ModelMain._addRequestTrack(strRequest, err, "0", SaleOrderDetailForm.SaleOrderIdTxt.Text, "Merch Error RedPack")
        End Try

    End Sub
    ''' <summary>
    ''' Returns True only after RedPack documents the shipment and the results are saved; web
    ''' service errors and exceptions return False. The shared guia must already hold the shipment
    ''' built by RedPack_Quote.
    ''' </summary>
    Overloads Function RedPack_label(sale_order_id As String, id_rate As String, amount As String, tipoServicio As String)
        'Crear y guardar etiueta de redpack
        Dim mySqlCmd As New MySqlConnector.MySqlCommand

        mySqlCmd.CommandText = "SELECT value FROM m_configuration WHERE name='RedPack_ID'"
        Dim id As Integer = ModelMain._execScalar(mySqlCmd)

        mySqlCmd.CommandText = "SELECT value FROM m_configuration WHERE name='RedPack_PIN'"
        Dim Pin = ModelMain._execScalar(mySqlCmd)

        'Se debe tomar el folio de RedPack y cambiarle el status en la tabla de folios
        'Consultar el folio de redpack
        mySqlCmd.CommandText = "SELECT folio FROM sale_order_folio WHERE estatus=1 AND carrier_id=6"
        ' The folio is read again here, so the guide number sent is whichever folio is available
        ' now, replacing the one used for the quote.
        folioredpack = ModelMain._execScalar(mySqlCmd)

        Dim strRequest As String
        strRequest = ""

        Dim ws As New wsRedPack.RedpackWS
        'guia es global para ser actualizada con cada funcion
        guia.numeroDeGuia = folioredpack
        ' The quote results and status from the earlier call are cleared so only the shipment data
        ' is sent to documentacion.
        guia.cotizaciones = Nothing
        guia.auxiliar = Nothing
        guia.resultadoConsumoWS = Nothing

        ' Service type 2 matches the only service RedPack_Quote lists in the grid.
        guia.tipoServicio = New MerchantBLLWPF.wsRedPack.IdDesc With {.id = 2, .descripcion = "", .idSpecified = True}

        Dim guias As New List(Of wsRedPack.Guia)
        guias.Add(guia)

        strRequest = Newtonsoft.Json.JsonConvert.SerializeObject(guias)
        'consulta de conceptos para etiqueta

        Try
            ' Web call failures are caught below, logged and reported as False.
            guias = ws.documentacion(Pin, id, True, guias.ToArray()).ToList

            guia = guias(0)

            If guia.resultadoConsumoWS.Item(0).estatus = 1 Then

                ' The tracking number comes from the response's guide number.
                Dim tracking_guia As String = guia.numeroDeGuia

                Dim label As String
                ' The first package's label bytes are stored as Base64 text.
                label = Convert.ToBase64String(guia.paquetes(0).formatoEtiqueta)

                mySqlCmd.Parameters.Clear()
                ' All five parameters are added once and shared by the three statements below;
                ' each statement uses the ones it names.
                mySqlCmd.Parameters.AddWithValue("@sale_order_id", sale_order_id)
                mySqlCmd.Parameters.AddWithValue("@tracking_number", tracking_guia)
                mySqlCmd.Parameters.AddWithValue("@tracking_base64", label)
                mySqlCmd.Parameters.AddWithValue("@amount", amount)
                mySqlCmd.Parameters.AddWithValue("@user_id", MDIParent1.UserID_lbl.Text)

                mySqlCmd.CommandText = "INSERT INTO sale_order_tracking_number (sale_order_id,tracking_number,tracking_base64,date_created) VALUES(@sale_order_id, @tracking_number, @tracking_base64,NOW());"
                ModelMain._InsertUpdateData(mySqlCmd)

                ' The order header also keeps the latest tracking number so it shows without
                ' reading the tracking table.
                mySqlCmd.CommandText = "UPDATE sale_order_header SET tracking_number = @tracking_number WHERE sale_order_id = @sale_order_id"
                ModelMain._InsertUpdateData(mySqlCmd)

                ' The cost comes from the amount argument, while the carrier name, service type
                ' and shipment type are fixed values.
                mySqlCmd.CommandText = "INSERT INTO shipping_label_info (sale_order_id, tracking_number, carrier_name, service_type, shipment_cost, shipment_type, user_id, date_created) 
                    VALUES(@sale_order_id,@tracking_number,'REDPACK','Terrestre',@amount,1,@user_id, NOW());"
                ModelMain._InsertUpdateData(mySqlCmd)

                mySqlCmd.Parameters.Clear()

                ' The detail form shows the new tracking number right away.
                SaleOrderDetailForm.TrackingNumberTxt.Text = tracking_guia

                'Actualizar estatus de uso de folio de RedPack
                mySqlCmd.CommandText = "UPDATE sale_order_folio SET estatus = 0 WHERE carrier_id=6 AND folio = " & folioredpack
                ' Setting estatus to 0 keeps this folio out of the next estatus=1 query, so it is
                ' not handed out again.
                ModelMain._InsertUpdateData(mySqlCmd)

                ModelMain._addRequestTrack(strRequest, Newtonsoft.Json.JsonConvert.SerializeObject(guias), "0", SaleOrderDetailForm.SaleOrderIdTxt.Text, "Merch RedPack")

                MsgBox("Se creo correctamente la guia para este pedido: " & tracking_guia, MsgBoxStyle.Information, "Aviso")

                Return True
            Else
                ' The error description shown comes from the first result only.
                RadMessageBox.Show("Error en RedPack: " + guia.resultadoConsumoWS(0).descripcion, "Error RedPack", MessageBoxButtons.OK, RadMessageIcon.Error)

                ModelMain._addRequestTrack(strRequest, Newtonsoft.Json.JsonConvert.SerializeObject(guias), "0", SaleOrderDetailForm.SaleOrderIdTxt.Text, "Merch RedPack")

                Return False
            End If

        Catch ex As Exception
            Dim err = ex.Message
            ' The exception message is logged in place of a response, using the same track label
            ' as the success path.
            ModelMain._addRequestTrack(strRequest, err, "0", SaleOrderDetailForm.SaleOrderIdTxt.Text, "Merch RedPack")
            Return False
        End Try
    End Function

#End Region
End Class
