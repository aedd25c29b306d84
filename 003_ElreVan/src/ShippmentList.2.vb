' Creates a shipping label for one sale order through one of three carrier paths and records the
' result in the database. Each method reads the origin warehouse from ShipmentFormCB, the product
' from ProductIdLbl and the recipient from sale_order_header, then asks its carrier for a label.
' On success, each method stores the label as base64 in sale_order_tracking_number, copies the
' tracking number into sale_order_header, and adds a shipping_label_info row carrying the user id
' from MDIParent1. _enviame_label and _mkzfedex_label catch their own errors, log them through
' ModelMain._addRequestTrack and return False. Option Compare Text makes every "=" string test in
' this file case-insensitive.
Option Compare Text

Imports System.Net
Imports System.Security.Cryptography.Pkcs
Imports System.Text
Imports System.Runtime
Imports MySqlConnector
Imports MerchantBLLWPF
Imports Newtonsoft.Json
Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Imports System.IO
Imports System.Xml
Imports ElreVan.wsFedexShip
Imports MerchantBLLWPF.Modelos
Imports ElreVan.wsFedexRate
Imports System.Text.RegularExpressions
Imports MerchantBLLWPF.wsRedPack

Partial Public Class ShippmentList
    Inherits Telerik.WinControls.UI.RadForm

    ''' <summary>
    ''' Posts a hand-built JSON shipping order to the endpoint and api key stored in
    ''' m_configuration. It returns True once a CREATED label is downloaded and saved, and False on
    ''' an empty label or any exception inside the Try. The parameters are untyped; id_rate becomes
    ''' the carrier_code and also selects the "nextday" override below.
    ''' </summary>
    Private Function _enviame_label(id_rate, sale_order_id, carrier_name, service_type, amount)
        Dim response As String
        Dim httpStatusCode As String
        Dim trackingNumber As String
        Dim downloadLink As String
        Dim id_shipment As String
        Dim zpll As String
        Dim base64 As String
        Dim endpoint As String
        Dim apikey As String
        Dim request As HttpWebRequest
        Dim response2 As HttpWebResponse
        Dim sr As StreamReader
        Dim request_str As String
        Dim bytes As Byte()

        Dim cmd As New MySqlCommand
        Dim cmd_info_from As New MySqlCommand
        Dim cmd_info_to As New MySqlCommand
        Dim cmd_info_product As New MySqlCommand
        Dim origen_id As String
        Dim product_id As String


        ' The reads and queries up to the Try are outside the error handler. A missing row or a
        ' non-numeric quantity therefore raises to the caller instead of being shown and logged.
        origen_id = ShipmentFormCB.SelectedValue.ToString
        product_id = ProductIdLbl.Text

        cmd_info_from.CommandText = "select * from warehouse where warehouse_id = @warehouse_id;"
        cmd_info_from.Parameters.AddWithValue("@warehouse_id", origen_id)
        cmd_info_product.CommandText = "select product_id,product_name,weight,height,width,length,seller_sku,is_kit from product where product_id = @product_id;"
        cmd_info_product.Parameters.AddWithValue("@product_id", product_id)
        cmd_info_to.CommandText = "SELECT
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
            a.comments
            FROM
            sale_order_header AS a
            WHERE
            a.sale_order_id = @sale_order_id;"
        cmd_info_to.Parameters.AddWithValue("@sale_order_id", sale_order_id)

        Dim ds_info_from = ModelMain._GetDataSet(cmd_info_from, "info_from")
        Dim dt_info_product = ModelMain._GetDataTable(cmd_info_product)
        Dim ds_info_to = ModelMain._GetDataSet(cmd_info_to, "info_to")
        ' The package count comes from the detail form's text box, not from sale_order_detail. It
        ' is sent as n_packages.
        Dim qty = CInt(SaleOrderDetailForm.QuantityTxt.Text)

        'Crear dimension
        Dim dimension As Double
        ' Dividing by 1,000,000 turns cubic centimetres into cubic metres when the dimensions are
        ' in centimetres. For example, 30 × 20 × 10 = 6000, and 6000 / 1,000,000 = 0.006, which
        ' rounds to 0.01 at the next line.
        dimension = ((dt_info_product.Rows(0)("length") * dt_info_product.Rows(0)("width") * dt_info_product.Rows(0)("height")) / 1000000)
        dimension = Math.Round(dimension, 2)


        ' Only the first word of the service type is kept. For example, "Express Plus" becomes
        ' "Express", and an empty service type yields an empty first part.
        Dim service As String = If(CStr(service_type), "")
        Dim parts As String() = service.Split(New Char() {" "c})
        Dim firstPart As String = parts(0)

        Dim additional_info As String = ds_info_to.Tables(0).Rows(0)("comments").ToString()
        ' FormD splits accented letters into a base letter plus a combining mark, and the regex
        ' then drops the mark. So "Día" becomes "Dia", and comments such as "Casa #5, piso 2"
        ' become "Casa 5 piso 2". The cleaned text contains only letters, digits and spaces, so it
        ' can go into the JSON without escaping.
        Dim inputString As String = firstPart.Normalize(NormalizationForm.FormD)
        Dim regex As New Regex("[^a-zA-Z0-9 ]")
        Dim cleanedString As String = regex.Replace(inputString, "")

        Dim inputString2 As String = additional_info.Normalize(NormalizationForm.FormD)
        Dim cleanedString2 As String = regex.Replace(inputString2, "")

        ' Because comparison is case-insensitive, "chx" also forces the service to "nextday",
        ' whatever service type was passed.
        If id_rate = "CHX" Then
            cleanedString = "nextday"
        End If

        cmd.CommandText = "select quantity, unit_price_tax_exc from sale_order_detail where sale_order_id =@sale_order_id;"
        ' This @sale_order_id parameter stays on cmd for the rest of the method. The tracking
        ' inserts and the header update below rely on it rather than adding it again.
        cmd.Parameters.AddWithValue("@sale_order_id", sale_order_id)
        Dim ds_info_det = ModelMain._GetDataTable(cmd)

        ' Only the first detail row is priced. For example, 2 × 150.5 = 301 is sent as
        ' order_price.
        Dim sale_order_total = ds_info_det.Rows(0)("quantity") * ds_info_det.Rows(0)("unit_price_tax_exc")


        ' Both configuration lookups reuse cmd, which still carries the @sale_order_id parameter.
        ' The queries simply ignore it.
        cmd.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENDPOINT_ENVIAMESELLER';"
        endpoint = ModelMain._execScalar(cmd)
        request = WebRequest.Create(endpoint)

        cmd.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENPOINT _ENVIAME_APIKEY';"
        apikey = ModelMain._execScalar(cmd)

        Try
            ' The request is created again inside the Try so that a bad endpoint URL is reported
            ' and logged by the handler below.
            request = WebRequest.Create(endpoint)
            request.Method = "POST"
            request.Headers("api-key") = apikey
            request.ContentType = "application/json"

            Dim addla1 = ds_info_to.Tables(0).Rows(0)("shipping_address1").Replace(",", "")
            addla1 = addla1.Replace(vbLf, "")
            Dim addr = addla1 & ", " & ds_info_to.Tables(0).Rows(0)("shipping_address2").Replace(vbLf, "")
            ' The payload is built by string concatenation. Free-text fields go through JsonText,
            ' and order_price uses the invariant culture so that the decimal point is always ".".
            ' Weight and volume are sent as quoted strings, and the origin is the fixed warehouse
            ' code "EBX".
            request_str = "{
                        ""shipping_order"" :  {
		                    ""n_packages"": " & qty & ",
		                    ""content_description"": """ & JsonText(dt_info_product.Rows(0)("product_name")) & """,
		                    ""imported_id"": """ & sale_order_id & """,
		                    ""order_price"": " & Convert.ToString(sale_order_total, System.Globalization.CultureInfo.InvariantCulture) & ",
		                    ""weight"": """ & dt_info_product.Rows(0)("weight") & """,
		                    ""volume"": """ & dimension & """,
		                    ""type"": ""delivery""
	                    },
	                    ""shipping_origin"": {
		                    ""warehouse_code"": ""EBX""
	                    },
	                    ""shipping_destination"": {
		                    ""customer"": {
			                    ""name"": """ & JsonText(ds_info_to.Tables(0).Rows(0)("shipping_recipient")) & """,
			                    ""phone"": """ & JsonText(ds_info_to.Tables(0).Rows(0)("shipping_phone")) & """,
			                    ""email"": """"
		                    },
		                    ""delivery_address"": {
                                    ""home_address"": {
                                        ""place"": """ & JsonText(ds_info_to.Tables(0).Rows(0)("shipping_neighborhood")) & """,
                                        ""full_address"": """ & JsonText(addr) & """,
                                        ""information"": """ & cleanedString2 & """
                                    }
		                    }
	                    },
	                    ""carrier"": {
		                    ""carrier_code"": """ & id_rate & """,
		                    ""carrier_service"": """ & cleanedString & """,
		                    ""tracking_number"": """"
	                    }
                    }"

            ' The body is written as UTF-8, and the request stream is closed by Using before
            ' GetResponse sends the request.
            bytes = Encoding.UTF8.GetBytes(request_str)
            Using reqStream As Stream = request.GetRequestStream()
                reqStream.Write(bytes, 0, bytes.Count())
            End Using

            ' A non-success HTTP status makes GetResponse throw a WebException. That exception
            ' lands in the Catch, which shows and logs the message.
            response2 = request.GetResponse()
            Using response2
                sr = New StreamReader(response2.GetResponseStream())
                Using sr
                    response = sr.ReadToEnd()
                End Using
            End Using

            Dim r = response

            Dim _respEnviame As MerchantBLLWPF.Modelos.clsRespEnviame
            _respEnviame = JsonConvert.DeserializeObject(Of MerchantBLLWPF.Modelos.clsRespEnviame)(r)

            ' The returned JSON must contain data.status.code. If data or status is missing, a
            ' NullReferenceException is caught below.
            httpStatusCode = _respEnviame.data.status.code

            ' The second test can never be false once the first one holds, so only a CREATED
            ' status (in any case) proceeds. Any other status skips the download, the inserts and
            ' the success message.
            If httpStatusCode = "CREATED" And httpStatusCode <> "ERROR" Then

                trackingNumber = _respEnviame.data.tracking_number
                downloadLink = _respEnviame.data.label.PDF
                id_shipment = _respEnviame.data.identifier
                zpll = _respEnviame.data.label.ZPL

                ' The PDF link is downloaded in full, and its bytes become the base64 label that
                ' is stored in the database.
                Dim client As New WebClient()
                Dim imageBytes As Byte() = client.DownloadData(downloadLink)
                Dim base64String As String = Convert.ToBase64String(imageBytes)

                Dim base64String2 = _enviame_getLabel_Base64(id_shipment)

                ' An empty download gives a base64 string shorter than 10 characters, so the
                ' method returns False before anything is written.
                If Len(base64String) < 10 Then
                    MsgBox("No se pudo generar guia: Documento Vacio", MsgBoxStyle.Critical, "Error")
                    Return False
                End If

                cmd.CommandText = "INSERT INTO sale_order_tracking_number (sale_order_id,tracking_number,tracking_base64,date_created) VALUES(@sale_order_id, @tracking_number, @tracking_base64,NOW());"
                ' Parameters accumulate on cmd, so the header update and the shipping_label_info
                ' insert reuse @tracking_number from here.
                cmd.Parameters.AddWithValue("@tracking_number", trackingNumber)
                cmd.Parameters.AddWithValue("@tracking_base64", base64String)
                ModelMain._InsertUpdateData(cmd)

                cmd.CommandText = "UPDATE sale_order_header SET tracking_number = @tracking_number WHERE sale_order_id = @sale_order_id"
                ModelMain._InsertUpdateData(cmd)

                ' shipment_type is written as the constant 1, and the cost is stored as the text
                ' form of amount.
                cmd.CommandText = "INSERT INTO shipping_label_info (sale_order_id, tracking_number, carrier_name, service_type, shipment_cost, shipment_type, user_id, date_created) VALUES(@sale_order_id,@tracking_number,@carrier_name,@service_type,@shipment_cost,1,@user_id, NOW());"
                cmd.Parameters.AddWithValue("@carrier_name", CStr(carrier_name))
                cmd.Parameters.AddWithValue("@service_type", CStr(service_type))
                cmd.Parameters.AddWithValue("@shipment_cost", CStr(amount))
                cmd.Parameters.AddWithValue("@user_id", MDIParent1.UserID_lbl.Text)
                ModelMain._InsertUpdateData(cmd)

                ' The new tracking number is shown on the open sale order detail form.
                SaleOrderDetailForm.TrackingNumberTxt.Text = trackingNumber

                MsgBox("Se creo correctamente la guia para este pedido: " & trackingNumber, MsgBoxStyle.Information, "Aviso")

                'SE AGREGA EL TRACKING GUIA Y EL NOMBRE EN LA PESTANIA DEL PEDIDO
                ModelMain._addRequestTrack(request_str, response, "0", SaleOrderDetailForm.SaleOrderIdTxt.Text, "Merch chile Enviame")
                Return True

            End If

        Catch ex As Exception
            ' The exception text replaces the response so that the log holds the request that was
            ' sent and the error it caused.
            response = ex.Message()
            MsgBox("Ocurrio un error al crear guia: " & Environment.NewLine & ex.Message, MsgBoxStyle.Critical, "Error")
            'SE AGREGA EL TRACKING GUIA Y EL NOMBRE EN LA PESTANIA DEL PEDIDO
            ModelMain._addRequestTrack(request_str, response, "0", SaleOrderDetailForm.SaleOrderIdTxt.Text, "Merch chile Enviame")

            Return False
        End Try

    End Function

    ''' <summary>
    ''' Asks modelofedex to create the shipment, stores the returned label image, and then attempts
    ''' a second document with CreaCartaPorte. The label is saved whether or not that second step
    ''' succeeds. It returns True after saving and False after any exception.
    ''' </summary>
    Private Function _mkzfedex_label(sale_order_id, id_rate, amount) As Boolean
        Dim request_raw As String


        Dim cmd As New MySqlCommand
        Dim cmd_info_from As New MySqlCommand
        Dim cmd_info_to As New MySqlCommand
        Dim cmd_info_product As New MySqlCommand
        Dim origen_id As String
        Dim product_id As String
        Dim carrier As String


        origen_id = ShipmentFormCB.SelectedValue.ToString
        product_id = ProductIdLbl.Text

        ' The left join on zipcode_state keeps the warehouse row even when its zip code has no
        ' match; in that case zipcode_2 and state_2 come back null.
        cmd_info_from.CommandText = "select a.warehouse_id,
       a.warehouse_name,a.reference,a.address_1,a.address_2,a.active,a.warehouse_type_id,a.company,
       a.contact_name,a.contact_phone,a.contact_email,a.country,a.city,a.state,a.zipcode,a.comments_reference,
       a.statecode, zs.zipcode as zipcode_2, zs.state as state_2 from warehouse as a left outer join zipcode_state zs on a.zipcode = zs.zipcode where warehouse_id = @warehouse_id;"
        cmd_info_from.Parameters.AddWithValue("@warehouse_id", origen_id)
        cmd_info_product.CommandText = "select product_id, product_name, weight, height, width, length, seller_sku,category_id, product_real_cost from product where product_id = @product_id;"
        cmd_info_product.Parameters.AddWithValue("@product_id", product_id)
        ' Joining sale_order_detail yields one row per detail line. Only row 0 is passed on, so
        ' the quantity used is that of the first line.
        cmd_info_to.CommandText = "SELECT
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
            a.total_cost_tax_inc,
            zs.zipcode,
            zs.state, 
            sod.quantity    
            FROM
            sale_order_header AS a
            left outer join zipcode_state zs on a.shipping_zipcode = zs.zipcode
            left outer join sale_order_detail as sod on a.sale_order_id=sod.sale_order_id 
            WHERE
            a.sale_order_id = @sale_order_id;"
        cmd_info_to.Parameters.AddWithValue("@sale_order_id", sale_order_id)

        Dim ds_info_from = ModelMain._GetDataSet(cmd_info_from, "info_from")
        Dim ds_info_product = ModelMain._GetDataSet(cmd_info_product, "info_product")
        Dim ds_info_to = ModelMain._GetDataSet(cmd_info_to, "info_to")


        Try

            ' The first warehouse, recipient and product rows are passed together with the order
            ' id. Each of these tables must have at least one row, or Rows(0) throws into the
            ' Catch.
            Dim result = modelofedex.CreaGuia(ds_info_from.Tables(0).Rows(0),
                                              ds_info_to.Tables(0).Rows(0),
                                              ds_info_product.Tables(0).Rows(0),
                                              sale_order_id, "0")

            ' An ERROR or FAILURE severity is turned into an exception. Its first notification
            ' message then reaches the user through the Catch.
            If result.HighestSeverity = MerchantBLLWPF.wsFedexShip.NotificationSeverityType.[ERROR] Or result.HighestSeverity = MerchantBLLWPF.wsFedexShip.NotificationSeverityType.FAILURE Then
                Throw New Exception("No se pudo crear Lormelix-Fedex: " & result.Notifications(0).Message)
            End If

            Dim id_shipment As String
            Dim endpoint As String

            cmd.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENDPOINT_FEDEXURLLABEL';"
            endpoint = ModelMain._execScalar(cmd)

            Dim tracking_number As String
            ' The master tracking id is the number that is stored and shown for the whole
            ' shipment.
            tracking_number = result.CompletedShipmentDetail.MasterTrackingId.TrackingNumber


            Dim url_guia As String = ""
            ' The label bytes are read directly from the first part of the first package's label,
            ' with no separate download.
            Dim imageBytes As Byte() = result.CompletedShipmentDetail.CompletedPackageDetails(0).Label.Parts(0).Image
            Dim base64String As String = Convert.ToBase64String(imageBytes)

            If Len(base64String) < 10 Then
                Throw New Exception("No se pudo descargar guia: Documento Vacio")
            End If

            'Add Tracking Number To sale_order_tracking_number table
            cmd.CommandText = "INSERT INTO sale_order_tracking_number (sale_order_id, tracking_number, tracking_base64 ,date_created) VALUES(@sale_order_id, @tracking_number, @tracking_base64,NOW());"
            cmd.Parameters.AddWithValue("@sale_order_id", sale_order_id)
            cmd.Parameters.AddWithValue("@tracking_number", tracking_number)
            cmd.Parameters.AddWithValue("@tracking_base64", base64String)
            ModelMain._InsertUpdateData(cmd)

            'Update Tracking Number To sale_order_header table
            cmd.CommandText = "UPDATE sale_order_header SET tracking_number = @tracking_number WHERE sale_order_id = @sale_order_id"
            ModelMain._InsertUpdateData(cmd)

            'Shipment Cost lleva comas y es string
            amount = amount.ToString().Replace(",", "")
            'Add to shipping_label_info 
            cmd.CommandText = "INSERT INTO shipping_label_info (sale_order_id, tracking_number, carrier_name, service_type, shipment_cost, shipment_type, user_id, date_created) VALUES(@sale_order_id,@tracking_number,'Fedex',@service_type,@shipment_cost,1,@user_id, NOW());"
            ' Tipo is read after CreaGuia has run and is stored as the service type; the carrier
            ' name is fixed in the SQL.
            cmd.Parameters.AddWithValue("@service_type", CStr(modelofedex.Tipo))
            cmd.Parameters.AddWithValue("@shipment_cost", CStr(amount))
            cmd.Parameters.AddWithValue("@user_id", MDIParent1.UserID_lbl.Text)
            ModelMain._InsertUpdateData(cmd)

            ' The second document reuses the same rows plus the new tracking number. Its outcome
            ' only changes the message text and icon, because all writes have already happened.
            If modelofedex.CreaCartaPorte(ds_info_from.Tables(0).Rows(0),
                                              ds_info_to.Tables(0).Rows(0),
                                              ds_info_product.Tables(0).Rows(0),
                                              sale_order_id, "0", tracking_number) Then
                SaleOrderDetailForm.TrackingNumberTxt.Text = tracking_number
                RadMessageBox.ShowInTaskbar = True
                RadMessageBox.Show("Se creo correctamente la guia para este pedido: " & tracking_number, "Aviso", MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Info)
            Else
                SaleOrderDetailForm.TrackingNumberTxt.Text = tracking_number
                RadMessageBox.ShowInTaskbar = True
                RadMessageBox.Show("Se creo correctamente la guia para este pedido: " & tracking_number & ", pero sin Carta Porte", "Aviso", MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Exclamation)
            End If

            Return True

        Catch ex As Exception
            ' The user sees the exception text, and the same text is logged under "Merch Fedex".
            RadMessageBox.ShowInTaskbar = True
            RadMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
            ModelMain._addRequestTrack(request_raw, ex.Message, "0", SaleOrderDetailForm.SaleOrderIdTxt.Text, "Merch Fedex")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds the label through ModelEstafeta and stores it. This method has no Try, so XML,
    ''' parsing or database errors propagate to the caller.
    ''' </summary>
    Public Function _estafeta_label(sale_order_id, id_rate, amount) As Boolean

        Dim cmd As New MySqlCommand
        Dim cmd_info_from As New MySqlCommand
        Dim cmd_info_to As New MySqlCommand
        Dim cmd_info_product As New MySqlCommand
        Dim origen_id As String
        Dim product_id As String


        origen_id = ShipmentFormCB.SelectedValue.ToString
        product_id = ProductIdLbl.Text

        cmd_info_from.CommandText = "select * from warehouse where warehouse_id = @warehouse_id;"
        cmd_info_from.Parameters.AddWithValue("@warehouse_id", origen_id)
        cmd_info_product.CommandText = "select product_id,product_name,weight,height,width,length,seller_sku,is_kit from product where product_id = @product_id;"
        cmd_info_product.Parameters.AddWithValue("@product_id", product_id)
        cmd_info_to.CommandText = "SELECT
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
            a.comments
            FROM
            sale_order_header AS a
            WHERE
            a.sale_order_id = @sale_order_id;"
        cmd_info_to.Parameters.AddWithValue("@sale_order_id", sale_order_id)

        Dim ds_info_from = ModelMain._GetDataSet(cmd_info_from, "info_from")
        Dim ds_info_product = ModelMain._GetDataSet(cmd_info_product, "info_product")
        Dim ds_info_to = ModelMain._GetDataSet(cmd_info_to, "info_to")
        ' As in _enviame_label, the package count comes from the detail form's text box.
        Dim qty = CInt(SaleOrderDetailForm.QuantityTxt.Text)


        Dim array_m As String
        array_m = ModelEstafeta._createEstafetaLabel(sale_order_id, ds_info_to, ds_info_from, ds_info_product, qty)

        ' The helper signals failure with the string "0"; anything else is parsed as an XML
        ' response.
        If array_m = "0" Then Return False

        Dim doc As XmlDocument = New XmlDocument()
        doc.LoadXml(array_m)

        Dim base64 As String
        Dim trackingnumber As String
        ' The inner XML of the first labelPDF element is stored unchanged as the base64 label. If
        ' the element is missing, Item(0) is Nothing and this line throws.
        base64 = doc.GetElementsByTagName("labelPDF").Item(0).InnerXml
        ' "NA" remains the tracking number unless a matching multiRef element is found below.
        trackingnumber = "NA"

        Dim listNodes As XmlNodeList 'XmlNodeList
        Dim i As Integer 'Variable de tipo entero
        Dim oElemento As XmlElement
        listNodes = doc.GetElementsByTagName("multiRef")

        ' The loop scans every multiRef element. The resultDescription of each one whose id
        ' attribute equals "id2" overwrites the tracking number, so the last match wins.
        For i = 0 To listNodes.Count - 1 'BEGIN FOR
            oElemento = listNodes(i)
            If oElemento.Attributes("id").Value = "id2" Then
                trackingnumber = oElemento("resultDescription").InnerText
            End If

        Next 'END FOR

        cmd.CommandText = "INSERT INTO sale_order_tracking_number (sale_order_id,tracking_number,tracking_base64,date_created) VALUES(@sale_order_id, @tracking_number, @tracking_base64,NOW());"
        cmd.Parameters.AddWithValue("@sale_order_id", sale_order_id)
        cmd.Parameters.AddWithValue("@tracking_number", trackingnumber)
        cmd.Parameters.AddWithValue("@tracking_base64", base64)
        ModelMain._InsertUpdateData(cmd)

        cmd.CommandText = "UPDATE sale_order_header SET tracking_number = @tracking_number WHERE sale_order_id = @sale_order_id"
        ModelMain._InsertUpdateData(cmd)

        ' The carrier name and service type are fixed here; only the cost and user vary.
        cmd.CommandText = "INSERT INTO shipping_label_info (sale_order_id,tracking_number,carrier_name,service_type,shipment_cost,shipment_type,user_id,date_created) 
                    VALUES(@sale_order_id,@tracking_number,'Estafeta','Terrestre',@shipment_cost,1,@user_id, NOW());"
        cmd.Parameters.AddWithValue("@shipment_cost", CStr(amount))
        cmd.Parameters.AddWithValue("@user_id", MDIParent1.UserID_lbl.Text)
        ModelMain._InsertUpdateData(cmd)


        MsgBox("Se creo correctamente la guia para este pedido: " & trackingnumber, MsgBoxStyle.Information, "Aviso")
        Return True

    End Function

End Class
