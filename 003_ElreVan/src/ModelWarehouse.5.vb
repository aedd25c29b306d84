' Builds and prints paged PDF return manifests for a carrier batch, assigns stock locations to the
' components of a kit order, and provides small count-based checks on sales orders, picking lists
' and carts. Every database helper builds a parameterized MySqlCommand, runs it through
' _execScalar and maps the number it gets back to a Boolean or an Integer. _asignarKit_2 first
' calls _CanPrint and checks stock for the whole kit. It changes stock only after that, then
' updates the order, prints the picking ticket and, for some customers, downloads and prints a
' shipping label.
Imports MySqlConnector
Imports System.IO
Imports System.Drawing.Printing
Imports System.Data

Partial Module ModelWarehouse
    ''' <summary>
    ''' Writes one PDF file per page of up to 45 rows from the first table of dataset_list, then
    ''' sends each file to the printer before building the next one. An empty table still gives one
    ''' page: (0 - 1) \ 45 is 0 in VB, and the inner loop from 0 to -1 never runs.
    ''' </summary>
    Public Sub _printPackageReturnManifest(carrier_name, batch, dataset_list)

        ' "\" is integer division, so num_pages is the index of the last page: 90 rows gives 1
        ' and 70 rows gives 1. The loop below runs num_pages + 1 times.
        Dim num_pages As Integer = (dataset_list.Tables(0).Rows.Count - 1) \ 45
        ' item_number counts rows on the current page and is reset at 45. item_counter is never
        ' reset, so each page resumes at the row where the previous page stopped.
        Dim item_number = 0
        Dim item_counter = 0

        For indexPage = 0 To num_pages
            Dim fic_export As String = clsRutas.Local("C:\MerchantExportCH\")
            ' The page index keeps each page's file name distinct within a carrier and batch, so
            ' printing page 1 does not overwrite page 0.
            Dim archivo As String = "_" & carrier_name & "_" & batch & "_" & indexPage & ".pdf"

            If Not Directory.Exists(fic_export) Then
                Directory.CreateDirectory(fic_export)
            End If

            Dim doc As New PdfEdit.Pdf.PdfDocument()
            Dim font_footer As New PdfEdit.Drawing.XFont("Arial", 6)
            Dim font_footer1 As New PdfEdit.Drawing.XFont("Arial", 9)
            Dim font_footer2 As New PdfEdit.Drawing.XFont("Arial", 12)
            Dim font As New PdfEdit.Drawing.XFont("Arial", 15)
            Dim pen As New PdfEdit.Drawing.XPen(Color.Black, 3)
            Dim pen1 As New PdfEdit.Drawing.XPen(Color.Black, 1)


            Dim page As PdfEdit.Pdf.PdfPage = doc.AddPage()
            page.Orientation = PdfEdit.PageOrientation.Landscape
            page.Size = PdfEdit.PageSize.Letter

            Dim gfx As PdfEdit.Drawing.XGraphics = PdfEdit.Drawing.XGraphics.FromPdfPage(page)

            ' Rows start 35 units below the header text at -150 and move down 15 per row. The 45th
            ' row lands at -115 + 44 * 15 = 545, above the footer line at 575.
            Dim item_y = -115

            Dim item_x = 15

            Dim dateValue = String.Format("{0:yyyy-MM-dd H:mm:ss}", Date.Now.AddDays(0))

            ' The header shows the grand total of rows and the page as "indexPage + 1 de num_pages
            ' + 1". With 70 rows, pages read "1 de 2" and "2 de 2".
            gfx.DrawString("Total: " & dataset_list.Tables(0).Rows.Count & " / Pag: " & (indexPage + 1) & " de " & (num_pages + 1), font_footer1, PdfEdit.Drawing.XBrushes.Black, New Point(15, -150))

            gfx.DrawString("*" + dateValue + "*", font_footer1, PdfEdit.Drawing.XBrushes.Black, New Point(500, -150))

            gfx.DrawLine(pen1, New Point(5, -145), New Point(600, -145))

            gfx.DrawString("Fecha", font_footer1, PdfEdit.Drawing.XBrushes.Black, New Point(25, -135))
            gfx.DrawString("Pedido", font_footer1, PdfEdit.Drawing.XBrushes.Black, New Point(140, -135))
            gfx.DrawString("Sku", font_footer1, PdfEdit.Drawing.XBrushes.Black, New Point(215, -135))
            gfx.DrawString("#Guia", font_footer1, PdfEdit.Drawing.XBrushes.Black, New Point(345, -135))
            gfx.DrawString("Paqueteria", font_footer1, PdfEdit.Drawing.XBrushes.Black, New Point(510, -135))

            gfx.DrawLine(pen1, New Point(10, -125), New Point(600, -125))

            For item As Integer = item_counter To dataset_list.Tables(0).Rows.Count - 1
                gfx.DrawString(dataset_list.Tables(0).Rows(item)("date_created").ToString, font_footer1, PdfEdit.Drawing.XBrushes.Black, New Point(15, item_y))
                ' The Pedido and Sku columns are printed as fixed dashes; only date, tracking
                ' number and carrier come from the row.
                gfx.DrawString("---", font_footer1, PdfEdit.Drawing.XBrushes.Black, New Point(145, item_y))
                gfx.DrawString("---", font_footer1, PdfEdit.Drawing.XBrushes.Black, New Point(200, item_y))
                gfx.DrawString(dataset_list.Tables(0).Rows(item)("tracking_number"), font_footer1, PdfEdit.Drawing.XBrushes.Black, New Point(340, item_y))
                gfx.DrawString(dataset_list.Tables(0).Rows(item)("carrier_name"), font_footer1, PdfEdit.Drawing.XBrushes.Black, New Point(510, item_y))
                gfx.DrawLine(pen1, New Point(15, item_y + 5), New Point(600, item_y + 5))
                item_y += 15
                item_number += 1
                item_counter += 1

                ' Stopping at 45 leaves item_counter pointing at the first row of the next page.
                If item_number >= (45) Then
                    item_number = 0
                    Exit For
                End If
            Next

            gfx.DrawLine(pen1, New Point(5, 575), New Point(600, 575))
            gfx.DrawString("Operador: ___________________________________       Placas: __________________________________", font_footer1, PdfEdit.Drawing.XBrushes.Black, New Point(11, 585))
            gfx.DrawString("Batch: " & batch, font_footer1, PdfEdit.Drawing.XBrushes.Black, New Point(500, 585))
            gfx.Dispose()

            doc.SetLicenseInfo("companyName", "licenseKey")
            doc.Save(clsRutas.Local(fic_export + "\" + archivo))

            Dim pdfPrint As New PdfPrintingNet.PdfPrint("demoCompany", "demoKey")
            Dim pdfFilePath = clsRutas.Local(fic_export + "\" + archivo)
            pdfPrint.Copies = 1
            pdfPrint.IsLandscape = False
            pdfPrint.Scale = PdfPrintingNet.PdfPrint.ScaleTypes.NoScale
            pdfPrint.IsContentCentered = False

            ' A new PrinterSettings gives the default printer's name. If reading it throws, the
            ' empty name is still assigned to pdfPrint and printing is attempted.
            Dim PrinterS As New PrinterSettings
            Dim printer_name As String
            Try
                printer_name = PrinterS.PrinterName
            Catch ex As Exception
                printer_name = ""
            Finally
                PrinterS = Nothing
            End Try
            pdfPrint.PrinterName = printer_name
            Dim pdfPrintStatus = pdfPrint.Print(pdfFilePath)

            ' A failed print only shows a message naming the page, printer and status; the loop
            ' goes on to the next page.
            If pdfPrintStatus = PdfPrintingNet.PdfPrint.Status.Ok Then
            Else
                MsgBox("No se pudo imprimir el manifiesto (pagina " & (indexPage + 1) & "). Impresora: '" & printer_name & "' Estado: " & pdfPrintStatus.ToString(), MsgBoxStyle.Information, "Error")
            End If

        Next
    End Sub

    ''' <summary>
    ''' Reserves stock for every component of a kit order, marks the order, prints its kit picking
    ''' ticket and, for customers 23, 86 and 87, fetches and prints a label. The component quantity
    ''' is P_quantity times the ordered quantity, so a component of 2 in an order of 3 requests 6
    ''' units.
    ''' </summary>
    Public Sub _asignarKit_2(sale_order_id As String, sale_order_detail_id As String, customer_id As Integer, carrier_name As String, reference_order_number As String, supplier_name As String, date_add As Object, tracking_number As String, shipping_id_number As String, product_id As Integer, seller_sku As String, product_name As String, quantity As Integer, shipping_recipient As String, KitItems As DataSet, source_location_id As Integer)
        Dim locations As DataSet
        Dim qty As Integer
        Dim locations_array As New ArrayList()

        Dim location_id = 0
        Dim location_name As String = 0
        Dim location_barcode As String = 0
        Dim locations_tmp As String = ""

        ' _CanPrint is true only while some detail line of the order still has status 1. Once the
        ' order has been moved on, a repeat assignment stops here.
        If Not _CanPrint(sale_order_id) Then
            MsgBox("Wohaa ...tranquilo tigre... este pedido ya fue asignado, no lo puedes volver a asignar", MsgBoxStyle.Information, "Error")
            Exit Sub
        End If

        ' This first pass only checks that _getLocation returns at least one location for each
        ' component. If any component lacks stock, the sub exits before any stock is updated, so a
        ' kit is never partly reserved by this step.
        For Each KitItem As DataRow In KitItems.Tables(0).Rows
            locations = _getLocation(source_location_id, KitItem.Item("P_kit_product_id"), KitItem.Item("P_quantity") * quantity)
            qty = locations.Tables(0).Rows.Count
            If qty <= 0 Then
                MsgBox("Yijaaa Vaquero!!!... no se puede asginar este pedido porque no hay stock suficiente", MsgBoxStyle.Information, "Error")
                Exit Sub
            End If

        Next

        For Each KitItem As DataRow In KitItems.Tables(0).Rows
            locations = _getLocation(source_location_id, KitItem.Item("P_kit_product_id"), KitItem.Item("P_quantity") * quantity)
            qty = locations.Tables(0).Rows.Count
            If qty <= 0 Then
                MsgBox("Yijaaa Vaquero!!!... no se puede asginar este pedido porque no hay stock suficiente", MsgBoxStyle.Information, "Error")
                Exit Sub
            End If

            ' Only the first location row returned is used for each component.
            location_id = locations.Tables(0).Rows(0)("location_id")

            ' Builds a comma-separated id list with a trailing comma, for example "12,15," for two
            ' components, which _updateSaleOrderLocation_Kit receives.
            locations_tmp = locations_tmp + location_id.ToString + ","

            location_name = locations.Tables(0).Rows(0)("reference") & "/" & locations.Tables(0).Rows(0)("location_name")

            ' The "reference/location_name" labels are collected in component order and passed to
            ' _getPTK_KIT_Laser_2 for the picking ticket.
            locations_array.Add(location_name)

            location_barcode = locations.Tables(0).Rows(0)("barcode")
            _ProductStockUpdate(KitItem.Item("P_kit_product_id"), KitItem.Item("P_quantity") * quantity, 3, sale_order_id, sale_order_detail_id, location_id, 1, "0.00", "0.00", "0.00", "0.00", "0.00", "0.00")
        Next

        _updSaleOrderStatus(sale_order_id, sale_order_detail_id, 6)
        ' location_id still holds the location of the last component processed, so only that one
        ' is recorded here.
        _updSaleOrderDropshipping(sale_order_id, location_id)

        _updateSaleOrderLocation_Kit(sale_order_id, locations_tmp)

        _getPTK_KIT_Laser_2(sale_order_id, sale_order_detail_id, customer_id, reference_order_number, seller_sku, product_name, supplier_name, date_add, quantity, carrier_name, tracking_number, shipping_recipient, KitItems, locations_array)

        ' Customer 27 and all unlisted customers get no label step. Customer 23 prints with copy
        ' argument 2 and format "1-1" only if the label download succeeds.
        Select Case customer_id
            Case 27
            Case 23
                If _download_LNLabel(sale_order_id, sale_order_detail_id, "NA", shipping_id_number, reference_order_number) Then
                    _printLabel_Laser(sale_order_id, 2, "1-1", False)
                Else
                End If
            Case 86, 87 'Mercado Libre
                If _download_MLLabel(sale_order_id, sale_order_detail_id, shipping_id_number, "NA", customer_id) Then

                    Dim format As String
                    Dim has_insurance As Boolean

                    ' Tests run in order, so a name containing both "FedEx" and "Express" takes
                    ' the FedEx branch: "2-2" with insurance. The InStr tests ignore case, but the
                    ' "MEL" test is a case-sensitive prefix match. Names matching no test get
                    ' "2-4".
                    If InStr(1, carrier_name, "Fedex", vbTextCompare) > 0 Or InStr(1, carrier_name, "FedEx", vbTextCompare) > 0 Then
                        format = "2-2"
                        has_insurance = True
                    ElseIf InStr(1, carrier_name, "DHL", vbTextCompare) > 0 Then
                        format = "2-2"
                        has_insurance = False
                    ElseIf InStr(1, carrier_name, "Express", vbTextCompare) > 0 Then
                        format = "2-3"
                        has_insurance = False
                    ElseIf (InStr(1, carrier_name, "UPS", vbTextCompare) > 0 Or InStr(1, carrier_name, "UPS", vbTextCompare) > 0) Then
                        format = "2-2"
                        has_insurance = True
                    ElseIf carrier_name.ToString().StartsWith("MEL") Then
                        format = "1-1"
                        has_insurance = False
                    ElseIf carrier_name.ToString().IndexOf("ESTAFETA", System.StringComparison.CurrentCultureIgnoreCase) >= 0 Then
                        format = "1-1"
                        has_insurance = False
                    Else
                        format = "2-4"
                        has_insurance = False
                    End If

                    _printLabel_Laser(sale_order_id, 1, format, has_insurance)
                Else
                End If
                Exit Sub
            Case Else

        End Select
    End Sub


    ''' <summary>
    ''' Sums quantity over every product_location row for this product and location. ifnull turns
    ''' "no rows" into 0. Stock equal to the request counts as in stock, so 5 on hand for 5
    ''' requested returns True.
    ''' </summary>
    Public Function _inStock(product_id, location_id, qty_requested) As Boolean
        Dim cmdQty As New MySqlCommand
        cmdQty.CommandText = "SELECT ifnull(sum(quantity),0) AS stock FROM product_location WHERE product_id= @product_id AND location_id = @location_id;"
        cmdQty.Parameters.AddWithValue("@product_id", product_id)
        cmdQty.Parameters.AddWithValue("@location_id", location_id)
        Dim CurrentStock As Integer = _execScalar(cmdQty)

        If CurrentStock < qty_requested Then
            _inStock = False
        Else
            _inStock = True
        End If
    End Function

    ''' <summary>
    ''' True when at least one detail line of the order still has sale_order_status_id 1, and false
    ''' when there are none.
    ''' </summary>
    Public Function _CanPrint(sale_order_id) As Boolean
        Dim cmdQty As New MySqlCommand
        cmdQty.CommandText = "SELECT count(*) FROM sale_order_detail WHERE sale_order_id = @sale_order_id AND sale_order_status_id = 1 "
        cmdQty.Parameters.AddWithValue("@sale_order_id", sale_order_id)
        Dim qty_sale_order_detail As Integer = _execScalar(cmdQty)

        If qty_sale_order_detail <= 0 Then
            _CanPrint = False
        Else
            _CanPrint = True
        End If
    End Function

    ''' <summary>
    ''' This works the opposite way to the other checks: true only when the order has no
    ''' picking_list rows yet, so an order is not added twice.
    ''' </summary>
    Public Function _CanAddPickingList(sale_order_id) As Boolean
        Dim cmdQty As New MySqlCommand
        cmdQty.CommandText = "SELECT count(*) FROM picking_list WHERE sale_order_id = @sale_order_id;"
        cmdQty.Parameters.AddWithValue("@sale_order_id", sale_order_id)
        Dim qty_sale_order_detail As Integer = _execScalar(cmdQty)

        If qty_sale_order_detail <= 0 Then
            _CanAddPickingList = True
        Else
            _CanAddPickingList = False
        End If
    End Function

    ''' <summary>
    ''' True when the batch has at least one picking_list row, so an empty or unknown batch returns
    ''' False.
    ''' </summary>
    Public Function _CanPrintPickingList(batch) As Boolean
        Dim cmdQty As New MySqlCommand
        cmdQty.CommandText = "SELECT count(*) FROM picking_list WHERE batch = @batch;"
        cmdQty.Parameters.AddWithValue("@batch", batch)
        Dim qty_sale_order_detail As Integer = _execScalar(cmdQty)

        If qty_sale_order_detail <= 0 Then
            _CanPrintPickingList = False
        Else
            _CanPrintPickingList = True
        End If
    End Function

    ''' <summary>
    ''' type 1 reads multiguia_flag, and any other value reads multiguia_warranty_flag. Zero or
    ''' negative flags return 0; positive values are returned unchanged, so callers get a count, not
    ''' just a yes or no.
    ''' </summary>
    Public Function _isMultiguia(sale_order_id, Optional type = 1) As Integer
        Dim cmd As New MySqlCommand
        If type = 1 Then
            cmd.CommandText = "SELECT multiguia_flag FROM sale_order_header WHERE sale_order_id = @sale_order_id"
        Else
            cmd.CommandText = "SELECT multiguia_warranty_flag FROM sale_order_header WHERE sale_order_id = @sale_order_id"
        End If
        cmd.Parameters.AddWithValue("@sale_order_id", sale_order_id)

        Dim multiguia_value As Integer = _execScalar(cmd)
        If multiguia_value <= 0 Then
            _isMultiguia = 0
        Else
            _isMultiguia = multiguia_value
        End If
    End Function

    ''' <summary>
    ''' True only when two or more headers share this shipping_id_number. A single matching order
    ''' returns False, the same as none.
    ''' </summary>
    Public Function _isCart(cart_id) As Boolean
        Dim cmd As New MySqlCommand
        cmd.CommandText = "SELECT count(*) FROM sale_order_header WHERE shipping_id_number = @cart_id"
        cmd.Parameters.AddWithValue("@cart_id", cart_id)
        Dim cart_qty As Integer = _execScalar(cmd)
        If cart_qty <= 1 Then
            _isCart = False
        Else
            _isCart = True
        End If
    End Function
End Module
