Imports System.IO
Imports MySqlConnector
Imports MerchantBLLWPF.Modelos
Imports PdfPrintingNet
Imports Newtonsoft.Json.Linq

Partial Module ModelWarehouse
    ''' <summary>
    ''' Merged label of an order with several labels (count > 1); "0" otherwise or when none is stored.
    ''' </summary>
    Public Function ContMultiguia(num_guias, sale_order_id, carrier_name) As String
        If num_guias > 1 Then
            Return _mergeTrackingLabelBase4(sale_order_id, num_guias, 1, carrier_name)
        End If
        Return "0"
    End Function

    ''' <summary>
    ''' Stores the location the order's stock was taken from (sale_order_header.warehouse_id holds a location id).
    ''' </summary>
    Public Sub _updSaleOrderDropshipping(sale_order_id, location_id)
        Dim cmd As New MySqlCommand
        cmd.CommandText = "UPDATE sale_order_header SET warehouse_id = @location_id WHERE sale_order_id = @sale_order_id"
        cmd.Parameters.AddWithValue("@location_id", location_id)
        cmd.Parameters.AddWithValue("@sale_order_id", sale_order_id)
        _InsertUpdateData(cmd)
    End Sub

    ''' <summary>
    ''' Stores the location(s) a kit order's components were taken from.
    ''' </summary>
    Public Sub _updateSaleOrderLocation_Kit(sale_order_id, location_id_kit)
        Dim cmd As New MySqlCommand
        cmd.CommandText = "UPDATE sale_order_header SET location_id_kit = @location_id_kit WHERE sale_order_id = @sale_order_id"
        cmd.Parameters.AddWithValue("@location_id_kit", location_id_kit.ToString)
        cmd.Parameters.AddWithValue("@sale_order_id", sale_order_id)
        _InsertUpdateData(cmd)
    End Sub

    ''' <summary>
    ''' Stores the product's latest average cost on the order line; for a kit, the sum of its components' costs times their kit quantity.
    ''' </summary>
    Public Sub _updSaleOrderProductAvgCost(sale_order_id, sale_order_detail_id, product_id, is_kit)
        Dim cmd As New MySqlCommand
        If is_kit = 1 Then
            cmd.CommandText = "UPDATE sale_order_detail SET product_avg_cost = (SELECT IFNULL(SUM(IFNULL((SELECT pac.avg_cost FROM product_avg_cost pac WHERE pac.product_id = pk.kit_product_id ORDER BY pac.date_created DESC LIMIT 1), 0) * pk.quantity), 0) FROM product_kit pk WHERE pk.product_id = @product_id) WHERE sale_order_id = @sale_order_id AND sale_order_detail_id = @sale_order_detail_id"
        Else
            cmd.CommandText = "UPDATE sale_order_detail SET product_avg_cost = IFNULL((SELECT pac.avg_cost FROM product_avg_cost pac WHERE pac.product_id = @product_id ORDER BY pac.date_created DESC LIMIT 1), 0) WHERE sale_order_id = @sale_order_id AND sale_order_detail_id = @sale_order_detail_id"
        End If
        cmd.Parameters.AddWithValue("@product_id", product_id)
        cmd.Parameters.AddWithValue("@sale_order_id", sale_order_id)
        cmd.Parameters.AddWithValue("@sale_order_detail_id", sale_order_detail_id)
        _InsertUpdateData(cmd)
    End Sub

    ''' <summary>
    ''' True when the order was already set back to pending (status 1) once.
    ''' </summary>
    Public Function _ExistsPending(sale_order_id) As Boolean
        Dim cmd As New MySqlCommand
        cmd.CommandText = "SELECT count(*) FROM sale_order_tracking WHERE sale_order_id = @sale_order_id AND sale_order_status_id = 1"
        cmd.Parameters.AddWithValue("@sale_order_id", sale_order_id)
        Return CInt(_execScalar(cmd)) > 0
    End Function

    ''' <summary>
    ''' Marks the order's shipment as shipped on Mercado Libre with its tracking number.
    ''' </summary>
    Public Function _Meli_updOrderTracking(sale_order_id As Integer, reference_order_number As String, shipping_id_number As String, tracking_number As String, carrier_name As String, mercadoLibre As mdlMercadoLibre) As String
        Return mercadoLibre.MeliUpdOrderTrackingNew(sale_order_id, reference_order_number, shipping_id_number, tracking_number, carrier_name)
    End Function

    ''' <summary>
    ''' Refreshes the local shipping status of a Mercado Libre order from its order and shipment.
    ''' </summary>
    Public Function ActualizaEstatus(mercadoLibre As mdlMercadoLibre, reference_order_number As String) As Integer
        Dim pedido As clsPedidoMercadoLibre = mercadoLibre.GetOrder(reference_order_number)
        If pedido Is Nothing OrElse pedido.shipping Is Nothing Then Return 0
        Return mercadoLibre.ActualizaEstatus(pedido, mercadoLibre.GetShipmentInfo(pedido.shipping.id))
    End Function

    ''' <summary>
    ''' Tells Mercado Libre the order was not fulfilled (it was cancelled), with the reason as its message; the
    ''' exchange is recorded (pcg_request, "ML Feedback").
    ''' </summary>
    Public Sub _Meli_feedback(reference_order_number, reason)
        Dim body As New JObject(New JProperty("fulfilled", False), New JProperty("rating", "neutral"),
                                New JProperty("reason", If(reason = "Falta de Stock", "OUT_OF_STOCK", "OTHER_MY_RESPONSIBILITY")),
                                New JProperty("message", Left(reason, 160)), New JProperty("restock_item", False))
        Dim response = ModelMeli.Request(RestSharp.Method.POST, "/orders/" & reference_order_number & "/feedback", body)
        _addRequestTrack(body.ToString, response.Content, reference_order_number, "0", "ML Feedback")
    End Sub

    ''' <summary>
    ''' Publishes new_stock as the available quantity of the listing (item_id), or of its variation when it has one;
    ''' the exchange is recorded (pcg_request, "ML Stock"). Returns Mercado Libre's answer.
    ''' </summary>
    Public Function _Meli_ItemStockChange(item_id, new_stock, product_id, variation_id) As String
        Dim quantity As New JProperty("available_quantity", CInt(new_stock))
        Dim body As New JObject(quantity)
        If Not IsDBNull(variation_id) AndAlso CStr(variation_id) <> "" AndAlso CStr(variation_id) <> "0" Then
            body = New JObject(New JProperty("variations", New JArray(New JObject(New JProperty("id", CLng(variation_id)), quantity))))
        End If
        Dim response = ModelMeli.Request(RestSharp.Method.PUT, "/items/" & item_id, body)
        _addRequestTrack(body.ToString, response.Content, item_id, "0", "ML Stock")
        Return response.Content
    End Function

    Public Function _sendAlmex(sale_order_id, seller_sku, quantity, tracking_number, label_base64, carrier_code, is_kit, ds_kit, label_zpl) As Boolean
        Throw New NotImplementedException("Pending: Almex warehouse web service (Asignar ==> ALMEX)")
    End Function

    ''' <summary>
    ''' New purchase order to a supplier, for its cost and delivery date; returns its id.
    ''' </summary>
    Public Function _addPurchaseOderHeader(p1, cost_tax_inc, cost_tax_exc, supplier_id, p5, p6, p7, p8, purchase_type, p10, delivery_date, p12) As Integer
        Dim cmd As New MySqlCommand
        cmd.CommandText = "INSERT INTO purchase_order_header (supplier_id, purchase_type, cost_tax_inc, cost_tax_exc, delivery_date, user_id) VALUES (@supplier_id, @purchase_type, @cost_tax_inc, @cost_tax_exc, @delivery_date, @user_id); SELECT LAST_INSERT_ID();"
        cmd.Parameters.AddWithValue("@supplier_id", supplier_id)
        cmd.Parameters.AddWithValue("@purchase_type", purchase_type)
        cmd.Parameters.AddWithValue("@cost_tax_inc", cost_tax_inc)
        cmd.Parameters.AddWithValue("@cost_tax_exc", cost_tax_exc)
        cmd.Parameters.AddWithValue("@delivery_date", delivery_date)
        cmd.Parameters.AddWithValue("@user_id", MDIParent1.UserID_lbl.Text)
        Return CInt(_execScalar(cmd))
    End Function

    ''' <summary>
    ''' A line of a purchase order: the product, pieces and unit cost, with the reference it is bought for.
    ''' </summary>
    Public Sub _addPurchaseOrderRow(quantity, cost_tax_inc, cost_tax_exc, purchase_type, purchase_order_id, product_id, p7, reference, p9, p10, purchase_order_status_id)
        Dim cmd As New MySqlCommand
        cmd.CommandText = "INSERT INTO purchase_order_detail (purchase_order_id, product_id, purchase_order_status_id, purchase_type, quantity, unit_cost_tax_inc, unit_cost_tax_exc, reference) VALUES (@purchase_order_id, @product_id, @purchase_order_status_id, @purchase_type, @quantity, @cost_tax_inc, @cost_tax_exc, @reference)"
        cmd.Parameters.AddWithValue("@purchase_order_id", purchase_order_id)
        cmd.Parameters.AddWithValue("@product_id", product_id)
        cmd.Parameters.AddWithValue("@purchase_order_status_id", purchase_order_status_id)
        cmd.Parameters.AddWithValue("@purchase_type", purchase_type)
        cmd.Parameters.AddWithValue("@quantity", quantity)
        cmd.Parameters.AddWithValue("@cost_tax_inc", cost_tax_inc)
        cmd.Parameters.AddWithValue("@cost_tax_exc", cost_tax_exc)
        cmd.Parameters.AddWithValue("@reference", reference)
        _InsertUpdateData(cmd)
    End Sub

    ''' <summary>
    ''' Marks an order line as bought in a purchase order (sale_order_detail.flag holds the purchase order's id).
    ''' </summary>
    Public Sub _updSaleRowtoPurchase(purchase_order_id, sale_order_detail_id, p3)
        Dim cmd As New MySqlCommand
        cmd.CommandText = "UPDATE sale_order_detail SET flag = @purchase_order_id WHERE sale_order_detail_id = @sale_order_detail_id"
        cmd.Parameters.AddWithValue("@purchase_order_id", purchase_order_id)
        cmd.Parameters.AddWithValue("@sale_order_detail_id", sale_order_detail_id)
        _InsertUpdateData(cmd)
    End Sub

    ''' <summary>
    ''' Prints the order's label file (guias\&lt;soid&gt;.pdf, where the converter and the carrier layouts leave it) on
    ''' the laser printer (the default printer): the pages of page_range ("1-2"; "x-x" or none for all), pages copies,
    ''' and with crop only the upper half of each page, where the label sits.
    ''' </summary>
    Public Sub _printLabel_Laser(sale_order_id, pages, page_range, crop)
        Dim printer_name As String
        With New System.Drawing.Printing.PrinterSettings()
            Try
                printer_name = .PrinterName
            Catch ex As Exception
                printer_name = ""
            End Try
        End With
        _printLabel(sale_order_id, pages, page_range, crop, printer_name)
    End Sub

    ''' <summary>As _printLabel_Laser, on the signed-in user's label printer (printer1), uncropped.</summary>
    Public Sub _printLabel_Zebra(sale_order_id, pages, page_range)
        _printLabel(sale_order_id, pages, page_range, False, ModelUser.ds_userinfo.Tables(0).Rows(0)("printer1").ToString)
    End Sub

    Private Sub _printLabel(sale_order_id, pages, page_range, crop, printer_name)
        Dim guias As String = clsRutas.Local("C:\MerchantExportCH\guias")
        Dim label = PdfEdit.Pdf.IO.PdfReader.Open(Path.Combine(guias, sale_order_id & ".pdf"), PdfEdit.Pdf.IO.PdfDocumentOpenMode.Import)
        Dim limits() As String = If(page_range, "x-x").ToString.Split("-"c)
        Dim pages_in_range As New List(Of Integer)
        For page = 1 To label.PageCount
            If (Not IsNumeric(limits(0)) OrElse page >= CInt(limits(0))) AndAlso (limits.Length < 2 OrElse Not IsNumeric(limits(1)) OrElse page <= CInt(limits(1))) Then pages_in_range.Add(page)
        Next
        ' A range past the label's last page prints nothing.
        If pages_in_range.Count = 0 Then Return
        Dim print_file As String = Path.Combine(guias, sale_order_id & "_imp.pdf")
        DocumentMergeSplitExtractRemove.DocumentUtil.ExtractPDFPages(label, pages_in_range).Save(print_file)
        If crop Then
            Dim reader As New iTextSharp.text.pdf.PdfReader(File.ReadAllBytes(print_file))
            For page = 1 To reader.NumberOfPages
                ' The upper half as the page shows, given in its unrotated box.
                Dim size = reader.GetPageSize(page)
                Dim half As iTextSharp.text.pdf.PdfRectangle
                Select Case reader.GetPageRotation(page)
                    Case 90
                        half = New iTextSharp.text.pdf.PdfRectangle(size.Left, size.Bottom, size.Left + size.Width / 2, size.Top)
                    Case 180
                        half = New iTextSharp.text.pdf.PdfRectangle(size.Left, size.Bottom, size.Right, size.Bottom + size.Height / 2)
                    Case 270
                        half = New iTextSharp.text.pdf.PdfRectangle(size.Left + size.Width / 2, size.Bottom, size.Right, size.Top)
                    Case Else
                        half = New iTextSharp.text.pdf.PdfRectangle(size.Left, size.Bottom + size.Height / 2, size.Right, size.Top)
                End Select
                reader.GetPageN(page).Put(iTextSharp.text.pdf.PdfName.Cropbox, half)
            Next
            Using output As New FileStream(print_file, FileMode.Create)
                Dim stamper As New iTextSharp.text.pdf.PdfStamper(reader, output)
                stamper.Close()
            End Using
        End If
        Dim pdfPrint As New PdfPrint("demoCompany", "demoKey")
        pdfPrint.Copies = CShort(pages)
        pdfPrint.IsLandscape = False
        pdfPrint.Scale = PdfPrint.ScaleTypes.DefaultOrFit2Printable
        pdfPrint.IsContentCentered = True
        pdfPrint.PrinterName = printer_name
        Dim status As PdfPrint.Status = pdfPrint.Print(print_file)
        If status <> PdfPrint.Status.Ok Then MsgBox("No se pudo imprimir. Impresora: '" & printer_name & "' Estado: " & status.ToString(), MsgBoxStyle.Information, "Error")
    End Sub

    ''' <summary>
    ''' Prints a kit order's picking ticket on the laser printer: the order, its channel and carrier data, and one line
    ''' per component (KitItems rows) with its quantity for the order and the location it is taken from (locations,
    ''' in the same order). The sheet is C:\MerchantExportCH\ptk_&lt;soid&gt;.pdf.
    ''' </summary>
    Public Sub _getPTK_KIT_Laser_2(sale_order_id, sale_order_detail_id, customer_id, reference_order_number, seller_sku, product_name, supplier_name, date_add, quantity, carrier_name, tracking_number, shipping_recipient, KitItems, locations)
        Dim pdf_doc As New PdfEdit.Pdf.PdfDocument
        Dim pdf_page As PdfEdit.Pdf.PdfPage = pdf_doc.AddPage()
        pdf_page.Size = PdfEdit.PageSize.Letter
        Dim xgr As PdfEdit.Drawing.XGraphics = PdfEdit.Drawing.XGraphics.FromPdfPage(pdf_page)
        Dim xfont9 As New PdfEdit.Drawing.XFont("Arial", 9)
        Dim xfont15 As New PdfEdit.Drawing.XFont("Arial", 15)
        Dim pen As New PdfEdit.Drawing.XPen(Color.Black, 1)
        xgr.DrawString("Picking Ticket SO: " & sale_order_id & " / " & sale_order_detail_id, xfont15, PdfEdit.Drawing.XBrushes.Black, New Point(25, 40))
        xgr.DrawString("Canal: " & customer_id & "  Orden: " & reference_order_number & "  Fecha: " & date_add.ToString, xfont9, PdfEdit.Drawing.XBrushes.Black, New Point(25, 60))
        xgr.DrawString("Paqueteria: " & carrier_name & "  Guia: " & tracking_number & "  Destinatario: " & shipping_recipient, xfont9, PdfEdit.Drawing.XBrushes.Black, New Point(25, 75))
        xgr.DrawString("Kit: " & seller_sku & " - " & product_name & " (" & supplier_name & ")  Cant: " & quantity, xfont9, PdfEdit.Drawing.XBrushes.Black, New Point(25, 90))
        xgr.DrawLine(pen, New Point(25, 100), New Point(590, 100))
        xgr.DrawString("SellerSku", xfont9, PdfEdit.Drawing.XBrushes.Black, New Point(25, 115))
        xgr.DrawString("Item", xfont9, PdfEdit.Drawing.XBrushes.Black, New Point(150, 115))
        xgr.DrawString("Piezas", xfont9, PdfEdit.Drawing.XBrushes.Black, New Point(430, 115))
        xgr.DrawString("Ubicacion", xfont9, PdfEdit.Drawing.XBrushes.Black, New Point(480, 115))
        Dim y As Integer = 135
        For i = 0 To KitItems.Tables(0).Rows.Count - 1
            Dim item As DataRow = KitItems.Tables(0).Rows(i)
            xgr.DrawString(item("seller_sku").ToString, xfont9, PdfEdit.Drawing.XBrushes.Black, New Point(25, y))
            xgr.DrawString(item("product_name").ToString, xfont9, PdfEdit.Drawing.XBrushes.Black, New Point(150, y))
            xgr.DrawString(item("P_quantity") * quantity, xfont9, PdfEdit.Drawing.XBrushes.Black, New Point(430, y))
            xgr.DrawString(If(i < locations.Count, locations(i).ToString, ""), xfont9, PdfEdit.Drawing.XBrushes.Black, New Point(480, y))
            y += 15
        Next
        xgr.DrawString("Imprimio: " & MDIParent1.UserEmail_lbl.Text, xfont9, PdfEdit.Drawing.XBrushes.Black, New Point(25, y + 20))
        xgr.Dispose()
        pdf_doc.SetLicenseInfo("companyName", "licenseKey")
        Dim ticket As String = clsRutas.Local("C:\MerchantExportCH\ptk_" & sale_order_id & ".pdf")
        pdf_doc.Save(ticket)
        Dim pdfPrint As New PdfPrint("demoCompany", "demoKey")
        With New System.Drawing.Printing.PrinterSettings()
            Try
                pdfPrint.PrinterName = .PrinterName
            Catch ex As Exception
                pdfPrint.PrinterName = ""
            End Try
        End With
        Dim status As PdfPrint.Status = pdfPrint.Print(ticket)
        If status <> PdfPrint.Status.Ok Then MsgBox("No se pudo imprimir. Impresora: '" & pdfPrint.PrinterName & "' Estado: " & status.ToString(), MsgBoxStyle.Information, "Error")
    End Sub

    ''' <summary>
    ''' Downloads the Mercado Libre label of the shipment to guias\&lt;soid&gt;.pdf (and its ZPL .zip); True when a PDF
    ''' came back.
    ''' </summary>
    Public Function _download_MLLabel(sale_order_id, sale_order_detail_id, shipping_id_number, shipping_recipient, customer_id) As Boolean
        Try
            Dim mercadoLibre As New mdlMercadoLibre
            mercadoLibre.Login()
            ' "JVBER" is "%PDF" in base64: an error reply is no label.
            Return mercadoLibre.GetLabelPDF(CLng(shipping_id_number), sale_order_id).StartsWith("JVBER")
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The shipment's Mercado Libre label as base64 (also left in guias\&lt;soid&gt;.pdf), stored as the order's label;
    ''' "0" when Mercado Libre has none.
    ''' </summary>
    Public Function _downloadB64_MLLabel_BETA(sale_order_id, shipping_id_number, product_id, seller_sku, quantity, carrier_name) As String
        Try
            Dim mercadoLibre As New mdlMercadoLibre
            mercadoLibre.Login()
            Dim label_base64 As String = mercadoLibre.GetLabelPDF(CLng(shipping_id_number), sale_order_id)
            If Not label_base64.StartsWith("JVBER") Then Return "0"
            Dim cmd As New MySqlCommand
            cmd.CommandText = "INSERT INTO sale_order_tracking_number (sale_order_id, tracking_base64, date_created) VALUES (@sale_order_id, @tracking_base64, NOW());"
            cmd.Parameters.AddWithValue("@sale_order_id", sale_order_id)
            cmd.Parameters.AddWithValue("@tracking_base64", label_base64)
            _InsertUpdateData(cmd)
            Return label_base64
        Catch ex As Exception
            Return "0"
        End Try
    End Function

    ''' <summary>
    ''' Downloads the Linio label of the shipment (cfg ENDPOINT_LN_GETLABEL) to guias\&lt;soid&gt;.pdf; True when done.
    ''' </summary>
    Public Function _download_LNLabel(sale_order_id, sale_order_detail_id, shipping_recipient, shipping_id_number, reference_order_number) As Boolean
        Dim cmd As New MySqlCommand
        cmd.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENDPOINT_LN_GETLABEL';"
        Try
            Dim client As New System.Net.WebClient
            client.DownloadFile(_execScalar(cmd) & "?shippment_id=" & shipping_id_number & "&reference_order_number=" & reference_order_number, clsRutas.Local("C:\MerchantExportCH\guias\" & sale_order_id & ".pdf"))
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The Paris label of the tracking number (cfg ENDPOINT_PARIS_GETLABEL), downloaded to guias\&lt;soid&gt;.pdf and
    ''' stamped there with the order's data as the Falabella label is, stored as the order's label; base64, or "0"
    ''' when Paris has none.
    ''' </summary>
    Public Function _dowloadB64_Paris(tracking_number, sale_order_id, product_id, seller_sku, quantity) As String
        Dim cmd As New MySqlCommand
        cmd.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENDPOINT_PARIS_GETLABEL';"
        Dim pdf_file As String = clsRutas.Local("C:\MerchantExportCH\guias\" & sale_order_id & ".pdf")
        Try
            Dim client As New System.Net.WebClient
            client.DownloadFile(_execScalar(cmd) & "?tracking_number=" & tracking_number, pdf_file)
            Dim docp = PdfEdit.Pdf.IO.PdfReader.Open(pdf_file, PdfEdit.Pdf.IO.PdfDocumentOpenMode.Modify)
            Dim font = New PdfEdit.Drawing.XFont("Arial", 9)
            For Each pdp As PdfEdit.Pdf.PdfPage In docp.Pages
                Dim XG = PdfEdit.Drawing.XGraphics.FromPdfPage(pdp)
                Dim xxpos As Integer = If(pdp.Width.Point > 400, pdp.Width.Point - 570, pdp.Width.Point - 150)
                XG.DrawString("SO: " & sale_order_id, font, PdfEdit.Drawing.XBrushes.Black, New Point(xxpos, 150))
                XG.DrawString("SKU: " & product_id, font, PdfEdit.Drawing.XBrushes.Black, New Point(xxpos, 160))
                XG.DrawString(seller_sku, font, PdfEdit.Drawing.XBrushes.Black, New Point(xxpos, 170))
                XG.DrawString("QTY: " & quantity, font, PdfEdit.Drawing.XBrushes.Black, New Point(xxpos, 180))
                XG.Dispose()
            Next
            docp.SetLicenseInfo("companyName", "licenseKey")
            docp.Save(pdf_file)
            Dim tracking_base64 As String = Convert.ToBase64String(File.ReadAllBytes(pdf_file))
            cmd.CommandText = "INSERT INTO sale_order_tracking_number (sale_order_id, tracking_number, tracking_base64, date_created) VALUES (@sale_order_id, @tracking_number, @tracking_base64, NOW());"
            cmd.Parameters.AddWithValue("@sale_order_id", sale_order_id)
            cmd.Parameters.AddWithValue("@tracking_number", tracking_number)
            cmd.Parameters.AddWithValue("@tracking_base64", tracking_base64)
            _InsertUpdateData(cmd)
            Return tracking_base64
        Catch ex As Exception
            Return "0"
        End Try
    End Function
End Module
