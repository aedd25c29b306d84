' Issues electronic tax documents for orders shown in DataGridView1 and stores each issued
' document in the Bsale_request table. _Boletinar_Invoice and _Boletinar_InvoiceGen build the
' request from one grid row and that order's shipping cost: a product line, an optional shipping
' line, a client and one payment. They serialize it to JSON, POST it with the endpoint and token
' read from m_configuration, and insert the returned identifiers, amounts and URLs. The two differ
' only in the client code they send and store. The other handlers share the grid and its "chk"
' column: select or clear all rows, export the ticked rows, colour cells and open an order's
' document list.
Imports Telerik.WinControls.UI
Imports MySqlConnector
Imports System.Drawing.Printing
Imports MerchantBLLWPF
Imports Newtonsoft.Json

Imports RestSharp
Imports Newtonsoft.Json.Linq
Imports System.Globalization


Partial Public Class BitacoraFacturacion
    Inherits Telerik.WinControls.UI.RadForm

    ''' <summary>
    ''' Issues one document for grid row i, using the formatted RUT of that row as the client code;
    ''' i is used directly as a row index. The steps run in order: read configuration, build the
    ''' request, POST it, parse the reply and insert the row, so no database row is written unless
    ''' the service answers without an Error.
    ''' </summary>
    Public Sub _Boletinar_Invoice(ByVal i As Object)

        Dim url_bsale As String

        Dim cmd_ee As New MySqlCommand
        ' The endpoint URL and access token are read from m_configuration on every call, so a
        ' changed configuration value takes effect on the next document without restarting the
        ' form.
        cmd_ee.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENDPOINT_BSALE_URL';"
        url_bsale = _execScalar(cmd_ee)

        Dim cmd_ee2 As New MySqlCommand
        cmd_ee2.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENDPOINT_BSALE_TOKE_PROD';"
        Dim token_bsale = _execScalar(cmd_ee2)

        Dim dateres = DataGridView1.Rows(i).Cells("date_assigned").Value.ToString()


        ' The row's date_assigned text is parsed, and its Unix seconds are used as the emission
        ' date, the expiration date and the payment record date alike.
        Dim dt As DateTimeOffset = DateTimeOffset.Parse(dateres)
        Dim unixTimestamp As Integer = dt.ToUnixTimeSeconds()

        Dim r_data = New Boletinar.model.Root


        r_data.DocumentTypeId = "22"
        r_data.OfficeId = "1"
        r_data.EmissionDate = unixTimestamp
        r_data.ExpirationDate = unixTimestamp

        Dim details As New List(Of Boletinar.model.Detail)
        Dim r_details As New Boletinar.model.Detail
        ' The grid price includes tax, so it is divided by 1.19 to get the net unit value; for
        ' example 11900 becomes 10000.
        Dim pu_float As Double = DataGridView1.Rows(i).Cells("unit_price_tax_inc").Value / (1.19)

        r_details.NetUnitValue = pu_float
        r_details.Quantity = DataGridView1.Rows(i).Cells("quantity").Value
        r_details.TaxId = "[1]"
        r_details.Sku = DataGridView1.Rows(i).Cells("seller_sku").Value
        r_details.Comment = DataGridView1.Rows(i).Cells("product_name").Value
        r_details.Discount = 0
        details.Add(r_details)
        ' The payment total is kept gross, with tax included: unit price times quantity, plus the
        ' gross shipping cost added below. For example, 11900 × 2 = 23800.
        Dim pu_float_tot As Double = DataGridView1.Rows(i).Cells("unit_price_tax_inc").Value * DataGridView1.Rows(i).Cells("quantity").Value

        Dim cmd_cost_shipping As New MySqlCommand
        cmd_cost_shipping.CommandText = "select sale_order_id, shipping_cost, shipping_amount
                                            from sale_order_detail    
                                where  sale_order_id = @sale_order_id;"
        ' The order id from the row selects its detail rows; only the first returned row's
        ' shipping_cost is read below, and shipping_amount is read but never used.
        cmd_cost_shipping.Parameters.AddWithValue("@sale_order_id", DataGridView1.Rows(i).Cells("sale_order_id").Value)

        Dim tabla As DataTable = _GetDataTable(cmd_cost_shipping)

        If IsNothing(tabla) = False Then
            ' The value goes through ToString and is then converted implicitly to Double, so the
            ' text must parse in the current culture; a DBNull becomes an empty string, and
            ' converting that throws.
            Dim cost_shipp As Double = tabla.Rows(0)("shipping_cost").ToString()
            Dim cost_shipp1 As Double = tabla.Rows(0)("shipping_amount").ToString()
            ' A shipping line is added only for a positive cost; a zero or negative cost leaves
            ' the request with just the product line and adds nothing to the payment total.
            If cost_shipp > 0 Then

                Dim r_details1 As New Boletinar.model.Detail
                ' The shipping line is netted the same way as the product, with quantity 1 and no
                ' Sku. For example, a cost of 3570 gives a net value of 3000, and the payment
                ' total becomes 23800 + 3570 = 27370.
                Dim pu_float_envio As Double = cost_shipp / (1.19)
                r_details1.NetUnitValue = pu_float_envio
                r_details1.Quantity = 1
                r_details1.TaxId = "[1]"
                r_details1.Comment = "Costo de envio"
                r_details1.Discount = 0
                details.Add(r_details1)
                pu_float_tot += cost_shipp
            End If
        Else
        End If


        r_data.Details = details

        Dim client As New Boletinar.model.Client

        Dim rut As String
        rut = DataGridView1.Rows(i).Cells("RUT_cliente").Value
        ' The check digit is split off with a hyphen, so "123456785" becomes "12345678-5". An
        ' empty string makes Substring throw, and a one-character value becomes "-" followed by
        ' that character.
        rut = rut.Substring(0, rut.Length - 1) & "-" & rut.Substring(rut.Length - 1, 1)

        client.Code = rut
        client.FirstName = DataGridView1.Rows(i).Cells("shipping_recipient").Value
        client.LastName = ""
        client.City = DataGridView1.Rows(i).Cells("Comuna").Value
        client.Company = ""
        client.Municipality = DataGridView1.Rows(i).Cells("shipping_city").Value
        client.Activity = ""
        ' Both address columns are joined with a space, so an empty second line leaves a trailing
        ' space.
        client.Address = DataGridView1.Rows(i).Cells("shipping_address1").Value & " " & DataGridView1.Rows(i).Cells("shipping_address2").Value
        client.Email = ""
        client.IsForeigner = 0
        client.CompanyOrPerson = 0


        r_data.Client = client

        Dim payments As New List(Of Boletinar.model.Payment)
        Dim r_payments As New Boletinar.model.Payment

        r_payments.RecordDate = unixTimestamp
        ' The single payment carries the gross total, with shipping included, rather than a sum of
        ' the net detail values.
        r_payments.Amount = pu_float_tot
        r_payments.PaymentTypeId = 13

        payments.Add(r_payments)
        r_data.Payments = payments

        ' SalesId joins the platform name and the order id with a hyphen, for example
        ' "platform-1234".
        r_data.SalesId = DataGridView1.Rows(i).Cells("customer_name").Value & "-" & DataGridView1.Rows(i).Cells("sale_order_id").Value
        r_data.declareSii = 1

        Dim jsonString As String
        ' The exact serialized JSON is kept in jsonString so it can be stored as the request
        ' column after a successful call.
        jsonString = JsonConvert.SerializeObject(r_data)
        Dim _Url As String = url_bsale
        Dim client2 = New RestClient(_Url)
        client2.Timeout = -1
        Dim request = New RestRequest(Method.POST)
        ' The token goes in an access_token header, and the JSON is sent as the raw body with the
        ' content type application/json.
        request.AddHeader("access_token", token_bsale)
        request.AddParameter("application/json", jsonString, ParameterType.RequestBody)
        Dim response As IRestResponse = client2.Execute(request)

        ' The raw response text is kept so it can be stored unchanged in the response column.
        Dim jsonLINQ As String = response.Content

        Dim content As String = jsonLINQ.ToString()


        Dim atributos As New Boletinar.model.AtributosResponse

        ' An empty body deserializes to Nothing; the failure is shown and the row is skipped. A
        ' body that is not JSON throws here.
        atributos = JsonConvert.DeserializeObject(Of Boletinar.model.AtributosResponse)(jsonLINQ)
        If atributos Is Nothing Then
            MessageBox.Show("Error" & response.ErrorMessage)
            Return
        End If

        ' Only a response without an Error value is stored. Otherwise the error is shown and no
        ' row is inserted.
        If IsNothing(atributos.Error) Then

            ' These fields are read with .ToString, so the success path expects the reply to
            ' contain Id, Href, Number, DocumentType, Address, City, UrlPdf and UrlXml; if any of
            ' them is missing, a NullReferenceException is thrown before the insert.
            Dim id_bsale As String = atributos.Id.ToString
            Dim href As String = atributos.Href.ToString
            Dim folio As String = atributos.Number.ToString
            Dim document_type_id As Integer = atributos.DocumentType.Id
            Dim total_amount As Double = atributos.TotalAmount
            Dim venta_id = DataGridView1.Rows(i).Cells("sale_order_id").Value
            Dim pres_request As String = jsonString.ToString
            Dim pres_response As String = (content).ToString
            Dim pres_tax_id As String = rut
            Dim shipping_recipient As String = DataGridView1.Rows(i).Cells("shipping_recipient").Value
            Dim client_address As String = atributos.Address.ToString
            Dim client_city As String = atributos.City.ToString
            Dim pdf_url As String = atributos.UrlPdf.ToString
            Dim xml_url As String = atributos.UrlXml.ToString

            Dim fecha_generacion As String = atributos.GenerationDate

            Dim date_gen As Date
            Dim date_s As String
            Const DATE_FORMAT = "yyyy-MM-dd HH:mm"
            ' GenerationDate arrives as Unix seconds in a string. It is parsed as Long and shifted
            ' by UnixTimestampToDateTime, then formatted as "yyyy-MM-dd HH:mm" with the invariant
            ' culture, so the stored text does not depend on the machine's regional settings.
            date_gen = UnixTimestampToDateTime(Long.Parse(fecha_generacion))
            date_s = date_gen.ToString(DATE_FORMAT, CultureInfo.InvariantCulture)


            ' The user id is taken from the label on the MDI parent form, so it reflects whatever
            ' that label shows when the call is made.
            Dim user_id As String = MDIParent1.UserID_lbl.Text
            Dim plataforma As String = DataGridView1.Rows(i).Cells("customer_name").Value
            Dim status As Integer = 1
            Dim reference_order_number As String = DataGridView1.Rows(i).Cells("reference_order_number").Value
            Dim cmd_bsale As New MySqlCommand

            Dim subtotal_amount As Double = atributos.NetAmount
            Dim tax As Double = atributos.TaxAmount

            ' date_created comes from the database server's NOW(), while date_stamped is the
            ' service's generation time after conversion; status is always 1 for rows inserted
            ' here.
            cmd_bsale.CommandText =
            "insert into Bsale_request ( id_bsale, href, folio, document_type_id,subtotal_amount,tax, total_amount, sale_order_id, request, response,
                                                   rut, client_name, client_address, client_city, pdf_url, xml_url, date_stamped , date_created, user_id,
                                                   plataforma, status,reference_order_number)
                                                    values (@id_bsale,@href,@folio,@document_type_id,@subtotal_amount,@tax,@total_amount,@sale_order_id,
                                                    @request,@response,@rut,@client_name,@client_address,@client_city,
                                                    @pdf_url,@xml_url,@date_stamped,NOW(),@user_id,@plataforma,@status,@reference_order_number);"
            cmd_bsale.Parameters.AddWithValue("@id_bsale", id_bsale)
            cmd_bsale.Parameters.AddWithValue("@href", href)
            cmd_bsale.Parameters.AddWithValue("@folio", folio)
            cmd_bsale.Parameters.AddWithValue("@document_type_id", document_type_id)
            cmd_bsale.Parameters.AddWithValue("@subtotal_amount", subtotal_amount)
            cmd_bsale.Parameters.AddWithValue("@tax", tax)
            cmd_bsale.Parameters.AddWithValue("@total_amount", total_amount)
            cmd_bsale.Parameters.AddWithValue("@sale_order_id", venta_id)
            cmd_bsale.Parameters.AddWithValue("@request", pres_request)
            cmd_bsale.Parameters.AddWithValue("@response", pres_response)
            cmd_bsale.Parameters.AddWithValue("@rut", pres_tax_id)
            cmd_bsale.Parameters.AddWithValue("@client_name", shipping_recipient)
            cmd_bsale.Parameters.AddWithValue("@client_address", client_address)
            cmd_bsale.Parameters.AddWithValue("@client_city", client_city)
            cmd_bsale.Parameters.AddWithValue("@pdf_url", pdf_url)
            cmd_bsale.Parameters.AddWithValue("@xml_url", xml_url)
            cmd_bsale.Parameters.AddWithValue("@date_stamped", date_s)
            cmd_bsale.Parameters.AddWithValue("@user_id", user_id)
            cmd_bsale.Parameters.AddWithValue("@plataforma", plataforma)
            cmd_bsale.Parameters.AddWithValue("@status", status)
            cmd_bsale.Parameters.AddWithValue("@reference_order_number", reference_order_number)
            ' One row is inserted per issued document. Calling this again for the same grid row
            ' sends another request and inserts another row; no check for an existing document is
            ' made here.
            _InsertUpdateData(cmd_bsale)


        Else
            ' The error is written both to the console and to a message box, and the method then
            ' ends without storing anything.
            Console.WriteLine("Error" & atributos.Error.ToString)
            MessageBox.Show("Error" & atributos.Error.ToString)
        End If


    End Sub


    ''' <summary>
    ''' Builds the same request as _Boletinar_Invoice, except that the client code is the fixed
    ''' string "66666666-6" instead of the row's RUT; the same string is stored in the rut column.
    ''' All pricing, shipping, payment and storage steps are identical.
    ''' </summary>
    Public Sub _Boletinar_InvoiceGen(ByVal i As Object)

        Dim url_bsale As String

        Dim cmd_ee As New MySqlCommand
        cmd_ee.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENDPOINT_BSALE_URL';"
        url_bsale = _execScalar(cmd_ee)

        Dim cmd_ee2 As New MySqlCommand
        cmd_ee2.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENDPOINT_BSALE_TOKE_PROD';"
        Dim token_bsale = _execScalar(cmd_ee2)

        Dim dateres = DataGridView1.Rows(i).Cells("date_assigned").Value.ToString()


        Dim dt As DateTimeOffset = DateTimeOffset.Parse(dateres)
        Dim unixTimestamp As Integer = dt.ToUnixTimeSeconds()

        Dim r_data = New Boletinar.model.Root


        r_data.DocumentTypeId = "22"
        r_data.OfficeId = "1"
        r_data.EmissionDate = unixTimestamp
        r_data.ExpirationDate = unixTimestamp

        Dim details As New List(Of Boletinar.model.Detail)
        Dim r_details As New Boletinar.model.Detail
        ' As in the other method, the tax-included price is divided by 1.19, and the gross total
        ' below also includes shipping.
        Dim pu_float As Double = DataGridView1.Rows(i).Cells("unit_price_tax_inc").Value / (1.19)

        r_details.NetUnitValue = pu_float
        r_details.Quantity = DataGridView1.Rows(i).Cells("quantity").Value
        r_details.TaxId = "[1]"
        r_details.Sku = DataGridView1.Rows(i).Cells("seller_sku").Value
        r_details.Comment = DataGridView1.Rows(i).Cells("product_name").Value
        r_details.Discount = 0
        details.Add(r_details)
        Dim pu_float_tot As Double = DataGridView1.Rows(i).Cells("unit_price_tax_inc").Value * DataGridView1.Rows(i).Cells("quantity").Value

        Dim cmd_cost_shipping As New MySqlCommand
        cmd_cost_shipping.CommandText = "select sale_order_id, shipping_cost, shipping_amount
                                            from sale_order_detail    
                                where  sale_order_id = @sale_order_id;"
        cmd_cost_shipping.Parameters.AddWithValue("@sale_order_id", DataGridView1.Rows(i).Cells("sale_order_id").Value)

        Dim tabla As DataTable = _GetDataTable(cmd_cost_shipping)

        If IsNothing(tabla) = False Then
            ' Only the first detail row of the order is read; if no row matches, Rows(0) throws.
            Dim cost_shipp As Double = tabla.Rows(0)("shipping_cost").ToString()
            Dim cost_shipp1 As Double = tabla.Rows(0)("shipping_amount").ToString()
            If cost_shipp > 0 Then

                Dim r_details1 As New Boletinar.model.Detail
                Dim pu_float_envio As Double = cost_shipp / (1.19)
                r_details1.NetUnitValue = pu_float_envio
                r_details1.Quantity = 1
                r_details1.TaxId = "[1]"
                r_details1.Comment = "Costo de envio"
                r_details1.Discount = 0
                details.Add(r_details1)
                pu_float_tot += cost_shipp
            End If
        Else
        End If

        r_data.Details = details

        Dim client As New Boletinar.model.Client

        ' The row's RUT_cliente column is not read at all in this method.
        client.Code = "66666666-6"
        client.FirstName = DataGridView1.Rows(i).Cells("shipping_recipient").Value
        client.LastName = ""
        client.City = DataGridView1.Rows(i).Cells("Comuna").Value
        client.Company = ""
        client.Municipality = DataGridView1.Rows(i).Cells("shipping_city").Value
        client.Activity = ""
        client.Address = DataGridView1.Rows(i).Cells("shipping_address1").Value & " " & DataGridView1.Rows(i).Cells("shipping_address2").Value
        client.Email = ""
        client.IsForeigner = 0
        client.CompanyOrPerson = 0


        r_data.Client = client

        Dim payments As New List(Of Boletinar.model.Payment)
        Dim r_payments As New Boletinar.model.Payment

        r_payments.RecordDate = unixTimestamp
        r_payments.Amount = pu_float_tot
        r_payments.PaymentTypeId = 13

        payments.Add(r_payments)
        r_data.Payments = payments

        r_data.SalesId = DataGridView1.Rows(i).Cells("customer_name").Value & "-" & DataGridView1.Rows(i).Cells("sale_order_id").Value
        r_data.declareSii = 1

        Dim jsonString As String
        jsonString = JsonConvert.SerializeObject(r_data)
        Dim _Url As String = url_bsale
        Dim client2 = New RestClient(_Url)
        client2.Timeout = -1
        Dim request = New RestRequest(Method.POST)
        request.AddHeader("access_token", token_bsale)
        request.AddParameter("application/json", jsonString, ParameterType.RequestBody)
        Dim response As IRestResponse = client2.Execute(request)

        Dim jsonLINQ As String = response.Content

        Dim content As String = jsonLINQ.ToString()


        Dim atributos As New Boletinar.model.AtributosResponse

        atributos = JsonConvert.DeserializeObject(Of Boletinar.model.AtributosResponse)(jsonLINQ)
        ' An empty response body deserializes to Nothing; the transport error message is then
        ' shown and no row is stored.
        If atributos Is Nothing Then
            MessageBox.Show("Error" & response.ErrorMessage)
            Return
        End If

        ' On a reported error, the error is shown and no row is inserted.
        If IsNothing(atributos.Error) Then

            Dim id_bsale As String = atributos.Id.ToString
            Dim href As String = atributos.Href.ToString
            Dim folio As String = atributos.Number.ToString
            Dim document_type_id As Integer = atributos.DocumentType.Id
            Dim total_amount As Double = atributos.TotalAmount
            Dim venta_id = DataGridView1.Rows(i).Cells("sale_order_id").Value
            Dim pres_request As String = jsonString.ToString
            Dim pres_response As String = (content).ToString
            ' This value must match client.Code above so that the stored rut agrees with the
            ' document that was sent.
            Dim pres_tax_id As String = "66666666-6"
            Dim shipping_recipient As String = DataGridView1.Rows(i).Cells("shipping_recipient").Value
            Dim client_address As String = atributos.Address.ToString
            Dim client_city As String = atributos.City.ToString
            Dim pdf_url As String = atributos.UrlPdf.ToString
            Dim xml_url As String = atributos.UrlXml.ToString

            Dim fecha_generacion As String = atributos.GenerationDate

            Dim date_gen As Date
            Dim date_s As String
            Const DATE_FORMAT = "yyyy-MM-dd HH:mm"
            date_gen = UnixTimestampToDateTime(Long.Parse(fecha_generacion))
            date_s = date_gen.ToString(DATE_FORMAT, CultureInfo.InvariantCulture)


            Dim user_id As String = MDIParent1.UserID_lbl.Text
            Dim plataforma As String = DataGridView1.Rows(i).Cells("customer_name").Value
            Dim status As Integer = 1
            Dim reference_order_number As String = DataGridView1.Rows(i).Cells("reference_order_number").Value
            Dim cmd_bsale As New MySqlCommand

            Dim subtotal_amount As Double = atributos.NetAmount
            Dim tax As Double = atributos.TaxAmount

            cmd_bsale.CommandText =
                 "insert into Bsale_request ( id_bsale, href, folio, document_type_id,subtotal_amount,tax, total_amount, sale_order_id, request, response,
                                                   rut, client_name, client_address, client_city, pdf_url, xml_url, date_stamped , date_created, user_id,
                                                   plataforma, status,reference_order_number)
                                                    values (@id_bsale,@href,@folio,@document_type_id,@subtotal_amount,@tax,@total_amount,@sale_order_id,
                                                    @request,@response,@rut,@client_name,@client_address,@client_city,
                                                    @pdf_url,@xml_url,@date_stamped,NOW(),@user_id,@plataforma,@status,@reference_order_number);"
            cmd_bsale.Parameters.AddWithValue("@id_bsale", id_bsale)
            cmd_bsale.Parameters.AddWithValue("@href", href)
            cmd_bsale.Parameters.AddWithValue("@folio", folio)
            cmd_bsale.Parameters.AddWithValue("@document_type_id", document_type_id)
            cmd_bsale.Parameters.AddWithValue("@subtotal_amount", subtotal_amount)
            cmd_bsale.Parameters.AddWithValue("@tax", tax)
            cmd_bsale.Parameters.AddWithValue("@total_amount", total_amount)
            cmd_bsale.Parameters.AddWithValue("@sale_order_id", venta_id)
            cmd_bsale.Parameters.AddWithValue("@request", pres_request)
            cmd_bsale.Parameters.AddWithValue("@response", pres_response)
            cmd_bsale.Parameters.AddWithValue("@rut", pres_tax_id)
            cmd_bsale.Parameters.AddWithValue("@client_name", shipping_recipient)
            cmd_bsale.Parameters.AddWithValue("@client_address", client_address)
            cmd_bsale.Parameters.AddWithValue("@client_city", client_city)
            cmd_bsale.Parameters.AddWithValue("@pdf_url", pdf_url)
            cmd_bsale.Parameters.AddWithValue("@xml_url", xml_url)
            cmd_bsale.Parameters.AddWithValue("@date_stamped", date_s)
            cmd_bsale.Parameters.AddWithValue("@user_id", user_id)
            cmd_bsale.Parameters.AddWithValue("@plataforma", plataforma)
            cmd_bsale.Parameters.AddWithValue("@status", status)
            cmd_bsale.Parameters.AddWithValue("@reference_order_number", reference_order_number)
            _InsertUpdateData(cmd_bsale)


        Else
            Console.WriteLine("Error" & atributos.Error.ToString)
            MessageBox.Show("Error" & atributos.Error.ToString)
        End If


    End Sub

    ''' <summary>
    ''' Converts Unix seconds to a DateTime. It subtracts 14400 seconds, converts the result to
    ''' ticks (10,000,000 per second), adds it to the epoch, and relabels the kind as Local without
    ''' changing the clock value.
    ''' </summary>
    Public Shared Function UnixTimestampToDateTime(unixTime As Long) As DateTime
        ' Worked example: an input of 100000 gives 85600 seconds, which is 856000000000 ticks
        ' after the epoch. That clock value is returned unchanged, marked as Local.
        Dim unixStart As DateTime = New DateTime(1970, 1, 1, 0, 0, 0, 0, DateTimeKind.Utc)

        ' Esto da el valor que pasaremos al siguiente método
        Dim date1 As Long = unixTime - 14400

        ' Esto se hace porque en el nuevo método se pasan los ticks de esta manera
        Dim utcTicks As Long = date1 * 10000000

        ' Obtenemos la fecha
        Dim utcDate As DateTime = New DateTime(unixStart.Ticks + utcTicks, DateTimeKind.Utc)

        ' Indicamos que es local.
        Dim utcDate2 As DateTime = DateTime.SpecifyKind(utcDate, DateTimeKind.Local)

        ' Y la retornamos
        Return utcDate2
    End Function

    Private Sub LinkSelectAll_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkSelectAll.LinkClicked
        ' Ticks every row's chk cell; Button5 exports only rows whose chk value is true.
        For i As Integer = 0 To DataGridView1.Rows.Count - 1
            DataGridView1.Rows(i).Cells("chk").Value = True
        Next
    End Sub

    Private Sub LinkUnselectAll_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkUnselectAll.LinkClicked
        ' Clears chk on every row, so a following export writes only the header line.
        For i As Integer = 0 To DataGridView1.Rows.Count - 1
            DataGridView1.Rows(i).Cells("chk").Value = False
        Next
    End Sub

    ''' <summary>
    ''' Writes the ticked rows, with a header line, to a ';'-separated file in the export folder, as the
    ''' sales log does, and opens that folder.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Dim _now As DateTime = DateTime.Now
        ' The file name joins month, day and minute without padding. For example, month 3, day 5
        ' and minute 7 give "357", so different times can produce the same name, and CreateText
        ' overwrites an existing file.
        Dim file As System.IO.StreamWriter = System.IO.File.CreateText(clsRutas.Local("C:\MerchantExportCH\bitacora_facturacion_" & _now.Month & _now.Day & _now.Minute & ".txt"))
        Dim columnSeparator As String = ";"
        ' numberOfColumns holds the last column index, so the loops include every column, and the
        ' IIf calls omit the separator after the final one.
        Dim numberOfColumns As Integer = DataGridView1.Columns.Count - 1
        Dim lineChars As String = ""
        For indexCol As Integer = 0 To numberOfColumns
            ' Semicolons are removed from header names so that they cannot shift the columns.
            lineChars += Replace(DataGridView1.Columns(indexCol).Name, columnSeparator, "") & IIf(indexCol < numberOfColumns, columnSeparator, "")
        Next
        file.WriteLine(lineChars)
        For indexRow As Integer = 0 To DataGridView1.Rows.Count - 1
            ' Only ticked rows are written; a chk value of Nothing counts as false.
            If DataGridView1.Rows(indexRow).Cells("chk").Value Then
                lineChars = ""
                For indexCol As Integer = 0 To numberOfColumns
                    Dim cellValue = DataGridView1.Rows(indexRow).Cells(indexCol).Value
                    ' Empty cells are written as "NA"; CR and LF are removed so each row stays on one line.
                    cellValue = If(IsDBNull(cellValue) Or IsNothing(cellValue), "NA", cellValue.ToString().Replace(vbCr, "").Replace(vbLf, ""))
                    ' Semicolons inside values are removed for the same reason as in the header.
                    lineChars += Replace(cellValue, columnSeparator, "") & IIf(indexCol < numberOfColumns, columnSeparator, "")
                Next
                file.WriteLine(lineChars)
            End If
        Next
        ' The file is closed before the message and the folder are shown, so its content is
        ' flushed to disk by then.
        file.Close()
        MsgBox("Se exporto correctamente")
        ' Opens the same export folder that appears in the file path above.
        clsRutas.Abre("C:\MerchantExportCH")
    End Sub

    ''' <summary>
    ''' Colours the cells as the sales log does: the order by its mediation state, and the SKU and name of
    ''' kit lines.
    ''' </summary>
    Private Sub DataGridView1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DataGridView1.CellFormatting
        ' Header cells have negative row indexes and have no data cells to colour.
        If e.RowIndex < 0 Then Exit Sub
        Dim row As DataGridViewRow = DataGridView1.Rows(e.RowIndex)
        ' The formatting event fires for each cell, so the whole row's colours are reapplied each
        ' time. The value is converted with ToString, so a Nothing value throws here.
        Dim valuemediation As String = row.Cells("mediation_status").Value.ToString
        If (valuemediation = "claim_opened" Or valuemediation = "dispute_opened") Then
            row.Cells("sale_order_id").Style.BackColor = Color.IndianRed
        ElseIf (valuemediation = "claim_closed" Or valuemediation = "dispute_closed") Then
            row.Cells("sale_order_id").Style.BackColor = Color.LightYellow
        ElseIf (valuemediation = "return_opened" Or valuemediation = "return_closed") Then
            row.Cells("sale_order_id").Style.BackColor = Color.LightSkyBlue
        Else
            row.Cells("sale_order_id").Style.BackColor = Color.White
        End If
        ' The SKU and product name cells are beige when is_kit equals 1, and white otherwise, so a
        ' recycled style never keeps an old colour.
        Dim kitColor As Color = If(row.Cells("is_kit").Value = 1, Color.Beige, Color.White)
        row.Cells("seller_sku").Style.BackColor = kitColor
        row.Cells("product_name").Style.BackColor = kitColor
    End Sub

    ''' <summary>
    ''' A double-click on an order opens the list of its tax documents (BitacoraVentas_ListaDocumentos), which
    ''' loads the order set before it is shown.
    ''' </summary>
    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        ' Double-clicks on the header or on any column other than sale_order_id are ignored.
        If e.RowIndex < 0 OrElse DataGridView1.Columns(e.ColumnIndex).Name <> "sale_order_id" Then Exit Sub
        ' Disposing the default instance means the next reference creates a new form, so each
        ' double-click opens a fresh dialog whose sale_order_id is set before it loads.
        BitacoraVentas_ListaDocumentos.Dispose()
        BitacoraVentas_ListaDocumentos.sale_order_id = DataGridView1.Rows(e.RowIndex).Cells("sale_order_id").Value.ToString
        BitacoraVentas_ListaDocumentos.ShowDialog()
    End Sub


End Class
