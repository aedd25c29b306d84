' Generates a shipping label for a sale order through one of two carrier integrations and records
' the result. Each label function reads the sender from the warehouse row, the product row and the
' recipient from the sale order header in MySQL. It then builds a carrier request, sends it, and
' on an accepted answer stores the tracking number with a base64 PDF, updates the order header and
' writes a label-cost row. Both functions read form state: the selected warehouse, the product id
' label, the quantity and order id on SaleOrderDetailForm, and the user id on MDIParent1. They log
' the request and response through _addRequestTrack and return True only after all three database
' writes and the form update.
Option Compare Text

Imports System.IO
Imports System.Net
Imports System.Text
Imports MerchantBLLWPF
Imports MerchantBLLWPF.Modelos
Imports MerchantBLLWPF.wsRedPack
Imports MySqlConnector
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Imports Telerik.WinControls.UI.Docking

Partial Public Class ShippmentList
    Inherits Telerik.WinControls.UI.RadForm

    ''' <summary>
    ''' Produces a value that can be spliced between double quotes in hand-built JSON.
    ''' JsonConvert.ToString returns a quoted, escaped JSON literal, and Substring drops its first
    ''' and last characters, which are the quotes. For example, He said "hi" becomes "He said
    ''' \"hi\"" and then He said \"hi\", so embedded quotes, backslashes and control characters
    ''' can't break the surrounding document.
    ''' </summary>
    Private Shared Function JsonText(value As Object) As String
        Dim quoted As String = JsonConvert.ToString(Convert.ToString(value))
        Return quoted.Substring(1, quoted.Length - 2)
    End Function

    ''' <summary>
    ''' Builds the label request by string concatenation, posts it to an endpoint URL read from
    ''' m_configuration, and on success saves the tracking data. It returns True or False as an
    ''' Object. The lookups and JSON building before the Try are outside it, so a missing warehouse,
    ''' product or order row (Rows(0) on an empty table) or a non-numeric quantity raises to the
    ''' caller with no message box or log entry.
    ''' </summary>
    Function _handU_Nacional_label(sale_order_id, id_rate, amount)
        ' Both controls must hold a value before this runs; a Nothing SelectedValue throws on
        ' ToString.
        Dim warehouse_id = ShipmentFormCB.SelectedValue.ToString
        Dim product_id = ProductIdLbl.Text
        Dim scm1 As New MySqlCommand
        Dim scm2 As New MySqlCommand
        Dim scm3 As New MySqlCommand
        Dim scm5 As New MySqlCommand
        scm1.CommandText = "select * from warehouse where warehouse_id = @warehouse_id;"
        scm1.Parameters.AddWithValue("@warehouse_id", warehouse_id)
        scm2.CommandText = "select product_id,product_name,weight,height,width,length,seller_sku,is_kit from product where product_id = @product_id;"
        scm2.Parameters.AddWithValue("@product_id", product_id)
        scm3.CommandText = "SELECT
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
        scm3.Parameters.AddWithValue("@sale_order_id", sale_order_id)
        ' Three reads: the sender row (info_from), the product row and the recipient row
        ' (info_to). Only the first row of each is used.
        Dim from_data_ds1 As DataSet = _GetDataSet(scm1, "info_from")
        Dim from_data_ds2 As DataTable = _GetDataTable(scm2)
        Dim to_data_ds As DataSet = _GetDataSet(scm3, "info_to")
        Dim qty = CInt(SaleOrderDetailForm.QuantityTxt.Text)
        ' scm5 is reused for the credential and endpoint lookups, which have no parameters. The
        ' later INSERT and UPDATE steps add their parameters to this same command.
        scm5.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENDPOINT_HANDU_USER';"
        Dim HandU_User = _execScalar(scm5)
        scm5.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENDPOINT_HANDU_PASS';"
        Dim HandU_Pass = _execScalar(scm5)

        ' Every dynamic value passes through JsonText so it is escaped inside its JSON string.
        ' contenido joins SKU, product id and quantity; for example, SKU AB1, product 42 and qty 3
        ' give "AB1, 42, 3".
        Dim json = "{
            ""Usuario"": """ & JsonText(HandU_User) & """,
            ""Password"": """ & JsonText(HandU_Pass) & """,
            ""parameters"": [
                {
                    ""registro"": ""29/09/2020"",
                    ""remitente"": """ & JsonText(from_data_ds1.Tables(0).Rows(0).Item("contact_name")) & """,
                    ""compania"": """ & JsonText(from_data_ds1.Tables(0).Rows(0).Item("company")) & """,
                    ""direccion"": """ & JsonText(from_data_ds1.Tables(0).Rows(0).Item("address_1")) & """,
                    ""num_ext"": ""--"",
                    ""num_int"": ""--"",
                    ""colonia"": """ & JsonText(from_data_ds1.Tables(0).Rows(0).Item("address_2")) & """,
                    ""municipio"": """ & JsonText(from_data_ds1.Tables(0).Rows(0).Item("address_2")) & """,
                    ""entidad_fed"": """ & JsonText(from_data_ds1.Tables(0).Rows(0).Item("state")) & """,
                    ""ciudad"": """ & JsonText(from_data_ds1.Tables(0).Rows(0).Item("city")) & """,
                    ""cp"": """ & JsonText(from_data_ds1.Tables(0).Rows(0).Item("zipcode")) & """,
                    ""telefono"": """ & JsonText(from_data_ds1.Tables(0).Rows(0).Item("contact_phone")) & """,
                    ""email"": """ & JsonText(from_data_ds1.Tables(0).Rows(0).Item("contact_email")) & """,
                    ""referencias"": ""NA"",
                    ""destinatario"": """ & JsonText(to_data_ds.Tables(0).Rows(0).Item("shipping_recipient")) & """,
                    ""compania_dest"": ""NA"",
                    ""direc_dest"": """ & JsonText(to_data_ds.Tables(0).Rows(0).Item("shipping_address1")) & """,
                    ""num_ext_dest"": """ & JsonText(to_data_ds.Tables(0).Rows(0).Item("shipping_address2")) & """,
                    ""num_int_dest"": """",
                    ""colonia_dest"": """ & JsonText(to_data_ds.Tables(0).Rows(0).Item("shipping_neighborhood")) & """,
                    ""municipio_dest"": """ & JsonText(to_data_ds.Tables(0).Rows(0).Item("shipping_municipality")) & """,
                    ""ent_fed_dest"": """ & JsonText(to_data_ds.Tables(0).Rows(0).Item("shipping_state")) & """,
                    ""ciudad_dest"": """ & JsonText(to_data_ds.Tables(0).Rows(0).Item("shipping_city")) & """,
                    ""cp_dest"": """ & JsonText(to_data_ds.Tables(0).Rows(0).Item("shipping_zipcode")) & """,
                    ""telefono_dest"": """ & JsonText(to_data_ds.Tables(0).Rows(0).Item("shipping_phone")) & """,
                    ""email_dest"": """ & JsonText(from_data_ds1.Tables(0).Rows(0).Item("contact_email")) & """,
                    ""referencias_dest"": """ & JsonText(to_data_ds.Tables(0).Rows(0).Item("comments")) & """,
                    ""sku"": """ & JsonText(from_data_ds2.Rows(0).Item("seller_sku")) & """,
                    ""contenido"": """ & JsonText(from_data_ds2.Rows(0).Item("seller_sku")) & ", " & JsonText(from_data_ds2.Rows(0).Item("product_id")) & ", " & qty & """,
                    ""largo"": """ & JsonText(from_data_ds2.Rows(0).Item("length")) & """,
                    ""ancho"": """ & JsonText(from_data_ds2.Rows(0).Item("width")) & """,
                    ""alto"": """ & JsonText(from_data_ds2.Rows(0).Item("height")) & """,
                    ""peso_real"": """ & JsonText(from_data_ds2.Rows(0).Item("weight")) & """,
                    ""valor"": ""2449.00""
                }
            ]
        }"
        ' Makes a copy of the request for logging with the password masked. The search text is
        ' rebuilt with the same JsonText call and spacing as the template, so it matches that
        ' exact fragment. If the template's Password line changes format, the replace finds
        ' nothing and the real password is logged.
        Dim json_log As String = Replace(json, """Password"": """ & JsonText(HandU_Pass) & """", """Password"": ""****""")
        scm5.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENDPOINT_HANDU_NAL_LABEL';"
        Dim HandU_Nac_Lbl = _execScalar(scm5)
        Dim request As System.Net.HttpWebRequest = CType(WebRequest.Create(HandU_Nac_Lbl), HttpWebRequest)

        Dim Response_Text As String

        ' Inside the Try, a network failure, a non-success HTTP status (GetResponse throws
        ' WebException) or an unparseable response all end in the Catch, which logs the exception
        ' message in place of a response.
        Try
            'Codigo para el request
            request = CType(WebRequest.Create(HandU_Nac_Lbl), System.Net.HttpWebRequest)

            'Defino el tipo de request
            request.Method = "POST"
            request.ContentType = "application/json"

            'Abro el stream para escritura
            Using reqStream As Stream = request.GetRequestStream
                ' Writes the UTF-8 bytes using their byte count, not the string length. Accented
                ' text such as "ñ" takes two bytes, so using json.Length would cut off the end of
                ' the body.
                reqStream.Write(System.Text.Encoding.UTF8.GetBytes(json), 0, System.Text.Encoding.UTF8.GetBytes(json).Count())
            End Using

            'Recibo y guardo el response
            Using Response As System.Net.HttpWebResponse = CType(request.GetResponse, System.Net.HttpWebResponse)
                Using sr As New StreamReader(Response.GetResponseStream)
                    Response_Text = sr.ReadToEnd
                End Using
            End Using

            Dim dataResponse As String = Response_Text
            ' The response must be a JSON object; an array or plain text makes Parse throw into
            ' the Catch.
            Dim Jobject As JObject = JObject.Parse(dataResponse)

            ' Reads the status of the first entry in "ordenes". If the path is absent, res is
            ' Nothing, which equals neither accepted value and takes the error branch.
            Dim res As String = Jobject.SelectToken("ordenes[0].s_storden")

            ' Two response texts count as success. Option Compare Text makes the comparison ignore
            ' case, so "aceptada" or "ACCESO CORRECTO" also match.
            If (res = "ACEPTADA" Or res = "Acceso correcto") Then
                Dim base64_str As String = Jobject.SelectToken("pdfbase64")
                Dim tracking_number As String = Jobject.SelectToken("ordenes[0].num_guia")

                ' Rejects an absent or near-empty PDF; Len of Nothing is 0, so a missing pdfbase64
                ' token stops here too. This exit returns before any database write and writes no
                ' log entry.
                If Len(base64_str) < 10 Then
                    MsgBox("No se pudo generar guia: Documento Vacio", vbCritical, "Error")
                    Return False
                End If
                ' The three writes run in order on the same command, and its parameters
                ' accumulate. The UPDATE relies on @sale_order_id and @tracking_number added for
                ' this INSERT, and the label-info INSERT adds @amount and @user_id on top.
                ' Reordering the steps or clearing Parameters between them would leave later
                ' statements without their values.
                scm5.CommandText = "INSERT INTO sale_order_tracking_number (sale_order_id,tracking_number,tracking_base64,date_created) VALUES(@sale_order_id, @tracking_number, @tracking_base64,NOW());"
                scm5.Parameters.AddWithValue("@sale_order_id", sale_order_id)
                scm5.Parameters.AddWithValue("@tracking_number", tracking_number)
                scm5.Parameters.AddWithValue("@tracking_base64", base64_str)
                _InsertUpdateData(scm5)

                scm5.CommandText = "UPDATE sale_order_header SET tracking_number = @tracking_number WHERE sale_order_id = @sale_order_id"
                _InsertUpdateData(scm5)

                ' shipment_cost is the amount passed in by the caller; user_id is the signed-in
                ' user shown on MDIParent1.
                scm5.CommandText = "INSERT INTO shipping_label_info (sale_order_id,tracking_number,carrier_name,service_type,shipment_cost,shipment_type,user_id,date_created) 
                    VALUES(@sale_order_id,@tracking_number,'HandU','Terrestre',@amount,1,@user_id, NOW());"
                scm5.Parameters.AddWithValue("@amount", amount)
                scm5.Parameters.AddWithValue("@user_id", MDIParent1.UserID_lbl.Text)
                _InsertUpdateData(scm5)

                ' Pushes the new tracking number to the open order detail form so it shows without
                ' a reload.
                SaleOrderDetailForm.TrackingNumberTxt.Text = tracking_number
                MsgBox("Se creo correctamente la guia para este pedido: " & tracking_number, vbInformation, "Aviso")
                ' Logs the masked request and the raw response against the detail form's order id,
                ' tagged with the carrier source name.
                _addRequestTrack(json_log, Response_Text, "0", SaleOrderDetailForm.SaleOrderIdTxt.Text, "Merch HandU Nac")
                Return True
            Else
                MsgBox("Ocurrio un error al crear guia: " & vbCrLf & res, vbCritical + vbOKOnly, "Error")
                _addRequestTrack(json_log, Response_Text, "0", SaleOrderDetailForm.SaleOrderIdTxt.Text, "Merch HandU Nac")
                Return False
            End If

        Catch ex As Exception
            ' The exception message stands in as the response text for the log.
            Response_Text = ex.Message
            MsgBox("Ocurrio un error desconocido: " & vbCrLf & ex.Message, vbCritical + vbOKOnly, "Error")
            _addRequestTrack(json_log, Response_Text, "0", SaleOrderDetailForm.SaleOrderIdTxt.Text, "Merch HandU Nac")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Follows the same flow as _handU_Nacional_label, but sends a typed clsEnviaIEnvios object
    ''' through mdlIEnvios.CreaGuia. The label PDF is downloaded from a returned URL rather than
    ''' returned inline. All lookups sit inside the Try, so missing rows or a bad quantity end in
    ''' the Catch's message and log.
    ''' </summary>
    Function _iEnvios_label(sale_order_id, id_rate, amount)
        Dim request_text As String
        Dim response_text As String
        Dim scm1 As New MySqlCommand
        Dim scm2 As New MySqlCommand
        Dim scm3 As New MySqlCommand
        Dim scm5 As New MySqlCommand
        Try
            Dim warehouse_id = ShipmentFormCB.SelectedValue.ToString
            Dim product_id = ProductIdLbl.Text
            scm1.CommandText = "select * from warehouse where warehouse_id = @warehouse_id;"
            scm1.Parameters.AddWithValue("@warehouse_id", warehouse_id)
            scm2.CommandText = "select product_id,product_name,weight,height,width,length,seller_sku,is_kit from product where product_id = @product_id;"
            scm2.Parameters.AddWithValue("@product_id", product_id)
            scm3.CommandText = "SELECT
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
            scm3.Parameters.AddWithValue("@sale_order_id", sale_order_id)
            Dim from_data_ds1 = _GetDataSet(scm1, "info_from")
            Dim from_data_ds2 = _GetDataTable(scm2)
            Dim to_data_ds = _GetDataSet(scm3, "info_to")
            Dim qty = CInt(SaleOrderDetailForm.QuantityTxt.Text)
            Dim miEnvios As New MerchantBLLWPF.Modelos.mdlIEnvios
            Dim clienvios As New MerchantBLLWPF.Modelos.clsEnviaIEnvios
            clienvios.folio = Folio
            clienvios.destinatario = New Modelos.Destinatario
            clienvios.destinatario.celular = to_data_ds.Tables(0).Rows(0).Item("shipping_phone")
            clienvios.destinatario.correo = ""
            clienvios.destinatario.nombre_completo = to_data_ds.Tables(0).Rows(0).Item("shipping_recipient")
            clienvios.destinatario.direccion = New MerchantBLLWPF.Modelos.Direccion
            clienvios.destinatario.direccion.calle = to_data_ds.Tables(0).Rows(0).Item("shipping_address1")
            clienvios.destinatario.direccion.colonia = to_data_ds.Tables(0).Rows(0).Item("shipping_neighborhood")
            clienvios.destinatario.direccion.cp = to_data_ds.Tables(0).Rows(0).Item("shipping_zipcode")
            ' comments goes through ToString, so a DBNull column becomes text; the other fields
            ' take the row values directly.
            clienvios.destinatario.direccion.comentarios = to_data_ds.Tables(0).Rows(0).Item("comments").ToString()
            clienvios.destinatario.direccion.num_ext = to_data_ds.Tables(0).Rows(0).Item("shipping_address2")
            clienvios.destinatario.direccion.num_int = ""
            ' Serialized before the call so the log holds what was sent even if CreaGuia throws.
            request_text = JsonConvert.SerializeObject(clienvios)
            Dim result = miEnvios.CreaGuia(clienvios)
            ' The whole result object is serialized for the log, so it covers both the success and
            ' the error shapes.
            response_text = JsonConvert.SerializeObject(result)

            ' error = False marks success; data.url_pdf and data.orden.folio_orden are read only
            ' on this branch.
            If result.error = False Then
                Dim web As New WebClient
                ' Downloads the PDF and base64-encodes it, so tracking_base64 holds the same form
                ' as the inline PDF in the other function. A download failure throws into the
                ' Catch.
                Dim base64_str As String = Convert.ToBase64String(web.DownloadData(result.data.url_pdf))
                ' The carrier's order folio is stored as the order's tracking number.
                Dim tracking_number As String = result.data.orden.folio_orden

                If Len(base64_str) < 10 Then
                    MsgBox("No se pudo generar guia: Documento Vacio", vbCritical, "Error")
                    Return False
                End If
                ' Parameters accumulate here as in _handU_Nacional_label: the UPDATE reuses the
                ' INSERT's parameters, and the label-info row adds @amount and @user_id.
                scm5.CommandText = "INSERT INTO sale_order_tracking_number (sale_order_id,tracking_number,tracking_base64,date_created) VALUES(@sale_order_id, @tracking_number, @tracking_base64,NOW());"
                scm5.Parameters.AddWithValue("@sale_order_id", sale_order_id)
                scm5.Parameters.AddWithValue("@tracking_number", tracking_number)
                scm5.Parameters.AddWithValue("@tracking_base64", base64_str)
                _InsertUpdateData(scm5)

                scm5.CommandText = "UPDATE sale_order_header SET tracking_number = @tracking_number WHERE sale_order_id = @sale_order_id"
                _InsertUpdateData(scm5)

                scm5.CommandText = "INSERT INTO shipping_label_info (sale_order_id,tracking_number,carrier_name,service_type,shipment_cost,shipment_type,user_id,date_created) 
                    VALUES(@sale_order_id,@tracking_number,'iEnvios','Terrestre',@amount,1,@user_id, NOW());"
                scm5.Parameters.AddWithValue("@amount", amount)
                scm5.Parameters.AddWithValue("@user_id", MDIParent1.UserID_lbl.Text)
                _InsertUpdateData(scm5)

                SaleOrderDetailForm.TrackingNumberTxt.Text = tracking_number
                MsgBox("Se creo correctamente la guia para este pedido: " & tracking_number, vbInformation, "Aviso")
                _addRequestTrack(request_text, response_text, "0", SaleOrderDetailForm.SaleOrderIdTxt.Text, "Merch iEnvios")
                Return True
            Else
                ' Shows the carrier's own error text from result.mensaje in a Telerik dialog, then
                ' logs the exchange.
                Telerik.WinControls.RadMessageBox.Show("Error en iEnvios: " & result.mensaje, "Error en iEnvios", MessageBoxButtons.OK, RadMessageIcon.Error)
                _addRequestTrack(request_text, response_text, "0", SaleOrderDetailForm.SaleOrderIdTxt.Text, "Merch iEnvios")
                Return False
            End If
        Catch ex As Exception
            ' Replaces any serialized response with the exception text for the log.
            response_text = ex.Message
            MsgBox("Ocurrio un error desconocido: " & vbCrLf & ex.Message, vbCritical + vbOKOnly, "Error")
            _addRequestTrack(request_text, response_text, "0", SaleOrderDetailForm.SaleOrderIdTxt.Text, "Merch iEnvios")
            Return False
        End Try
    End Function
End Class
