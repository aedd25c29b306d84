Imports System.IO
Imports System.Windows.Forms
Imports MerchantBLLWPF.Modelos
Imports Newtonsoft.Json.Linq

' Almacen > Salidas > Salidas (WarehouseDeliveryOrderList): the actions that talk to Mercado Libre and to the EBOX
' warehouse (Loditec), against the orders seeded for them (14000-14499) and the service stand-in.
Public Class SalidasMarketplaceTests

    ''' <summary>The newest exchange (request or response) the program recorded for the order or reference and source.</summary>
    Private Shared Function Recorded(column As String, source As String, id As String) As String
        ' The column name is joined into the SQL text, while source and id are parameters. The id
        ' is matched against both sale_order_id and purchase_order_id, and ORDER BY id DESC LIMIT
        ' 1 takes the newest exchange.
        Return Ui.Scalar("SELECT " & column & " FROM pcg_request WHERE source = @p0 AND (sale_order_id = @p1 OR purchase_order_id = @p1) ORDER BY id DESC LIMIT 1", source, id)
    End Function

    Private Shared Function Header(saleOrderId As Integer, columns As String) As String
        ' CONCAT_WS joins the columns with '|' but skips NULLs, so callers wrap columns that may
        ' be NULL in IFNULL to keep each value in its place.
        Return Ui.Scalar("SELECT CONCAT_WS('|', " & columns & ") FROM sale_order_header WHERE sale_order_id = @p0", saleOrderId)
    End Function

    ''' <summary>
    ''' Reads the rows of the Salidas log window, which Open empties by disposing it, and joins each
    ''' row's cell values with '|' in grid order.
    ''' </summary>
    Private Shared Function LogRows() As List(Of String)
        Return ElreVan.My.MyProject.Forms.WarehouseDeliveryOrderListLog.DataGridView1.Rows.Cast(Of DataGridViewRow)().
            Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) c.Value))).ToList()
    End Function

    <Fact>
    Public Sub ActualizaEstatusMkpSendsTheTrackingAndReadsStatusAndTrackingBack()
        SalidasTests.Apply("2000014005,2000014006", "ActualizaEstatusMkp")
        ' Assigned with tracking: Mercado Libre is told it shipped, and says so back.
        Assert.Equal("shipped|-|FX1400005", Header(14005, "shipping_status, IFNULL(shipping_substatus, '-'), tracking_number"))
        ' The reply from Mercado Libre is recorded under source "ML" and echoes the shipped
        ' status.
        Assert.Contains("""status"": ""shipped""", Recorded("response_str", "ML", "14005"))
        ' Pending without tracking: its tracking, carrier and status come from Mercado Libre.
        Assert.Equal("ready_to_ship|ready_to_print|FX1400006|Fedex", Header(14006, "shipping_status, shipping_substatus, tracking_number, shipment_provider"))
        ' Nothing at all was recorded for 14006: its data was only read from Mercado Libre, with
        ' no exchange logged against the order.
        Assert.Equal("0", Ui.Scalar("SELECT COUNT(*) FROM pcg_request WHERE sale_order_id = '14006'"))
    End Sub

    <Fact>
    Public Sub ActualizaEstatusMkpOfAnOrderMercadoLibreDoesntHoldChangesNothing()
        Dim said = SalidasTests.Apply("2000014007", "ActualizaEstatusMkp")
        Assert.Contains(said, Function(t) t.Contains("El proceso termino con exito"))
        ' The process still reports success, while the recorded reply is not_found and the order's
        ' status, substatus and tracking stay as seeded.
        Assert.Contains("""error"": ""not_found""", Recorded("response_str", "ML", "14007"))
        Assert.Equal("ready_to_ship|printed|FX1400007", Header(14007, "shipping_status, shipping_substatus, tracking_number"))
    End Sub

    <Fact>
    Public Sub SepararCarritoTakesTheOrderOutOfTheCart()
        ' Both orders are listed but the tick callback ticks only 14008. Order 14009 is the
        ' control that must keep its tracking number and shipment.
        SalidasTests.Apply(SalidasTests.Open(), "2000014008,2000014009", "SepararCarrito", tick:=Function(r) CInt(r.Cells("sale_order_id").Value) = 14008)
        Assert.Equal("NULL", Header(14008, "IFNULL(tracking_number, 'NULL')"))
        Assert.Equal("FX1400008", Header(14009, "tracking_number"))
        ' A separate, logged-in Mercado Libre model reads both orders back: only 14008's shipment
        ' id has moved off 41400008.
        Dim mercadoLibre As New MerchantBLLWPF.Modelos.mdlMercadoLibre
        mercadoLibre.Login()
        Assert.NotEqual(41400008L, mercadoLibre.GetOrder("2000014008").shipping.id)
        Assert.Equal(41400008L, mercadoLibre.GetOrder("2000014009").shipping.id)
    End Sub

    <Fact>
    Public Sub EnviarMensajeMLSendsTheBuyerItsMessage()
        SalidasTests.Apply("2000014010", "Enviar mensaje ML")
        ' The recorded reply's id, recipient and option are joined with '|' to be checked in one
        ' assertion.
        Dim sent = JObject.Parse(Recorded("response_str", "Mensaje ML", "14010"))
        Assert.Equal("2000014010-1|7014010|OTHER", sent("id").ToString & "|" & sent("to").ToString & "|" & sent("option_id").ToString)
    End Sub

    <Fact>
    Public Sub AsignarEboxSendsAMercadoLibreOrderWithItsLabelAndTellsTheBuyer()
        ' Stock and Status take product/location and detail ids. Here product 14001 at location 1
        ' ends with 8 units, and detail 14001 moves to status id 6.
        SalidasTests.Apply("2000014001", "Asignar ==> EBOX SPA")
        Assert.Equal(8, SalidasTests.Stock(14001, 1))
        Assert.Equal(6, SalidasTests.Status(14001))
        ' Checks the warehouse written on the header and the average cost written on the line,
        ' joined with '|'.
        Assert.Equal("1|5100.00", Ui.Scalar("SELECT CONCAT_WS('|', h.warehouse_id, d.product_avg_cost) FROM sale_order_header h JOIN sale_order_detail d ON d.sale_order_id = h.sale_order_id WHERE h.sale_order_id = 14001"))
        ' The order went to EBOX with Mercado Libre's ZPL label.
        Dim pedido = JObject.Parse(Recorded("request_str", "EBOX SPA", "14001"))
        ' Order id, tracking, channel number, and the first product code with its quantity are
        ' joined so the request's key fields are checked together.
        Assert.Equal("14001|FX1400001|2000014001|eb14-aud x2", pedido("NumeroOrden").ToString & "|" & pedido("Guia").ToString & "|" & pedido("NumeroMp").ToString & "|" &
                     pedido("PedidoDetalle")(0)("CodigoProducto").ToString & " x" & pedido("PedidoDetalle")(0)("Cantidad").ToString)
        ' The label is ZPL (starting ^XA) and prints the tracking number as a field.
        Assert.StartsWith("^XA", pedido("EtiquetaZpl").ToString)
        Assert.Contains("^FDFX1400001^FS", pedido("EtiquetaZpl").ToString)
        ' The warehouse reply carries message code 100.
        Assert.Contains("""CodigoMensaje"": 100", Recorded("response_str", "EBOX SPA", "14001"))
        ' The buyer was told the tracking twice, and Mercado Libre marked the shipment shipped.
        Assert.Equal({"14001|OK|Pedido enviado correctamente", "14001|OK|Se envio mensaje con la(s) guia(s) correctamente",
                      "14001|OK|Se envio mensaje con la(s) guia(s) correctamente"}, LogRows())
        ' The buyer's message request carries the tracking number.
        Assert.Contains("FX1400001", Recorded("request_str", "Mensaje ML", "14001"))
        Assert.Equal("shipped", Header(14001, "shipping_status"))
    End Sub

    <Fact>
    Public Sub AsignarEboxOfAKitSendsAndMovesEachComponent()
        ' A kit order is searched by its channel number. Each component (products 14003 and 14004)
        ' leaves location 1.
        SalidasTests.Apply("FA-14002", "Asignar ==> EBOX SPA")
        Assert.Equal(3, SalidasTests.Stock(14003, 1))
        Assert.Equal(4, SalidasTests.Stock(14004, 1))
        Assert.Equal(6, SalidasTests.Status(14002))
        ' The header also records location_id_kit, beside the warehouse and the line's cost.
        Assert.Equal("1|1|2800.00", Ui.Scalar("SELECT CONCAT_WS('|', h.warehouse_id, h.location_id_kit, d.product_avg_cost) FROM sale_order_header h JOIN sale_order_detail d ON d.sale_order_id = h.sale_order_id WHERE h.sale_order_id = 14002"))
        Dim pedido = JObject.Parse(Recorded("request_str", "EBOX SPA", "14002"))
        ' Every kit component is sent as its own detail line with its own quantity.
        Assert.Equal("eb14-ka x2, eb14-kb x1", String.Join(", ", pedido("PedidoDetalle").Select(Function(d) d("CodigoProducto").ToString & " x" & d("Cantidad").ToString)))
        ' Its label is the one Falabella holds at the address in its comments.
        Assert.StartsWith("JVBER", pedido("EtiquetaZpl").ToString)
        ' A single tracking row is stored for the kit order.
        Assert.Equal("1", Ui.Scalar("SELECT COUNT(*) FROM sale_order_tracking_number WHERE sale_order_id = 14002"))
    End Sub

    <Fact>
    Public Sub AsignarEboxLeavesAnOrderShortOfStockAndSendsTheNext()
        ' The first order is short of stock; the run must log it and still send the second.
        SalidasTests.Apply("PA-14003,PA-14004", "Asignar ==> EBOX SPA")
        ' For 14003 the log shows the error, its status stays 1, product 14005's stock stays 1,
        ' and nothing is recorded in pcg_request for it.
        Assert.Contains("14003|ERROR|Sin stock", LogRows())
        Assert.Equal(1, SalidasTests.Status(14003))
        Assert.Equal(1, SalidasTests.Stock(14005, 1))
        Assert.Equal("0", Ui.Scalar("SELECT COUNT(*) FROM pcg_request WHERE sale_order_id = '14003'"))
        Assert.Equal(6, SalidasTests.Status(14004))
        Assert.Equal(3, SalidasTests.Stock(14006, 1))
        Assert.Equal("PA1400004", JObject.Parse(Recorded("request_str", "EBOX SPA", "14004"))("Guia").ToString)
    End Sub

    <Fact>
    Public Sub CancelarOfAMercadoLibreOrderSendsTheFeedbackAndTheListingStock()
        ' Reason answers the cancellation dialog with this text; any Yes question is answered by
        ' Apply.
        SalidasTests.Apply("2000014011", "Cancelar", SalidasTests.Reason("Cliente desiste"))
        Assert.Equal(5, SalidasTests.Status(14011))
        ' Feedback is recorded under the channel order number, not the internal id.
        Dim feedback = JObject.Parse(Recorded("response_str", "ML Feedback", "2000014011"))
        ' Each feedback field is read by key and joined with '|', so fulfilled shows as "False".
        Assert.Equal("False|neutral|OTHER_MY_RESPONSIBILITY|Cliente desiste", String.Join("|", {"fulfilled", "rating", "reason", "message"}.Select(Function(k) feedback(k).ToString)))
        ' The listing shows the product's stock.
        Assert.Equal("4", JObject.Parse(Recorded("response_str", "ML Stock", "MLC1400011"))("available_quantity").ToString)
    End Sub

    <Fact>
    Public Sub StatusSyncWritesTheOrderItLooksUp()
        ' This test calls the model directly, against header rows it inserts itself.
        Dim mercadoLibre As New mdlMercadoLibre
        Dim shipment As New clsShipmentMercadoLibre With {.mode = "me2", .tracking_method = "Fedex", .status = "shipped", .tracking_number = "FXS1"}
        ' A fresh ten-digit number in each run, between 9000000000 and 9099999999, so rows from
        ' earlier runs never match. For example, ticks ending in 12345678 give 9012345678.
        Dim number = 9000000000L + Now.Ticks Mod 100000000L
        ' LAST_INSERT_ID in the same command returns the new header's id.
        Const insert = "INSERT INTO sale_order_header (customer_id, user_id, carrier_id, payment_id, reference_order_number, shipping_id_number) VALUES (27, 1, 1, 1, @p0, @p1); SELECT LAST_INSERT_ID()"
        ' Found by its shipment, under another order number.
        Dim found = CInt(Ui.Scalar(insert, "P" & number, number))
        ' Both update methods must report 1 for the order they write.
        Assert.Equal(1, mercadoLibre.ActualizaEstatus(New clsPedidoMercadoLibre With {.id = number + 1, .status = "paid", .shipping = New clsEnvioPedidoMercadoLibre With {.id = number}}, shipment))
        Assert.Equal("shipped|FXS1|Fedex", Header(found, "shipping_status, tracking_number, shipment_provider"))
        ' With no tracking of its own, another order's label is no tracking for it.
        found = CInt(Ui.Scalar(insert, number + 2, number + 2))
        Assert.Equal(1, mercadoLibre.ActualizaEstatus2(New clsPedidoMercadoLibre2 With {.id = number + 2, .status = "paid", .shipping = New clsEnvioPedidoMercadoLibre With {.id = number + 2}}, shipment))
        Assert.Equal("shipped|FXS1|Fedex", Header(found, "shipping_status, tracking_number, shipment_provider"))
    End Sub

    <Fact>
    Public Sub LabelsAreSavedOnlyAsMercadoLibreHandsThemOut()
        Dim guias = Path.Combine(Configuration.ConfigurationManager.AppSettings("ExportFolder"), "guias")
        ' A refused label request saves and returns no label.
        Dim mercadoLibre As New mdlMercadoLibre
        mercadoLibre.Login()
        ' The file is removed first, so the check below proves this call saved nothing.
        File.Delete(Path.Combine(guias, "refused.pdf"))
        ' The refused request returns "0".
        Assert.Equal("0", mercadoLibre.GetLabelPDF(49999999, "refused"))
        Assert.False(File.Exists(Path.Combine(guias, "refused.pdf")))
        ' A thermal label's anchor line is stamped, not repeated.
        Directory.CreateDirectory(Path.Combine(guias, "stamped"))
        ' A three-line ZPL file with a single anchor line is placed in the "stamped" folder for
        ' the call to read.
        File.WriteAllText(Path.Combine(guias, "stamped", "Etiqueta de envio.txt"), "^XA" & vbCrLf & "^FX CUSTOM_DATA" & vbCrLf & "^XZ" & vbCrLf)
        Dim zpl = ModelWarehouse._getMLLabelZPL("stamped", 0, 0, "", 27, 14001, "S14-A", 2)
        ' Splitting on the anchor gives two parts only when it occurs exactly once. The 2 passed
        ' as the last argument appears as qty:2.
        Assert.Equal(2, zpl.Split({"^FX CUSTOM_DATA"}, StringSplitOptions.None).Length)
        Assert.Contains("^FDqty:2^FS", zpl)
    End Sub
End Class
