Imports System.IO
Imports System.Windows.Forms

' Almacen > Salidas > Salidas, action ActualizaEstatusMkp, for the channels' orders seeded in 14500-14999 against
' their stand-ins (Linio, Claro, Walmart, Elektra, Liverpool, Coppel); and the Liverpool and Coppel labels that
' Salidas x Almacen's ReImprimeGuia downloads.
Public Class ChannelStatusTests

    ''' <summary>Opens Salidas, searches the orders by their channel numbers, ticks them all and applies ActualizaEstatusMkp (Yes).</summary>
    Private Shared Function Actualiza(references As String) As List(Of String)
        Ui.SignIn()
        ElreVan.My.MyProject.Forms.WarehouseDeliveryOrderList.Dispose()
        Ui.Main.SalidasSalidasMenuItem.PerformClick()
        Dim list = ElreVan.My.MyProject.Forms.WarehouseDeliveryOrderList
        list.SearchTxt.Text = references
        Ui.WithDialogs(Sub() list.Button3.PerformClick())
        For Each row As DataGridViewRow In list.DataGridView1.Rows
            row.Cells("chk").Value = True
        Next
        list.ActionMerchantCB.SelectedValue = "ActualizaEstatusMkp"
        Return Ui.WithDialogs(Sub() list.Button2.PerformClick(),
                              Sub(f)
                                  If Ui.AllControls(f).OfType(Of Button)().Any(Function(b) b.Text.Replace("&", "") = "Yes") Then Ui.Click(f, "Yes")
                              End Sub)
    End Function

    ''' <summary>The order's channel status, carrier and tracking number.</summary>
    Private Shared Function Header(saleOrderId As Integer) As String
        Return Ui.Scalar("SELECT CONCAT_WS(' ', shipping_status, IFNULL(shipment_provider, '-'), IFNULL(tracking_number, '-')) FROM sale_order_header WHERE sale_order_id = @p0", saleOrderId)
    End Function

    <Fact>
    Public Sub LinioWritesTheOrdersStatusAndItsItemsCarrierAndTracking()
        Dim said = Actualiza("LN14501")
        Assert.Contains(said, Function(t) t.Contains("El proceso termino con exito"))
        Assert.Equal("shipped FEDEX FX1450100", Header(14501))
    End Sub

    <Fact>
    Public Sub ClaroWritesTheOrdersStatusAndItsProductsGuide()
        Actualiza("CS14502")
        Assert.Equal("Embarcado Estafeta ES1450200", Header(14502))
    End Sub

    <Fact>
    Public Sub WalmartConfirmsTheShipmentWhichTheNextUpdateReads()
        Actualiza("WM14504")
        ' The status is read before the shipment is confirmed; the label's tracking number stays.
        Assert.Equal("Acknowledged FedEx FX1450400", Header(14504))
        Assert.Contains("Shipped", Ui.Scalar("SELECT response_str FROM pcg_request WHERE source = 'WalmartConfirmShipping' AND sale_order_id = '14504'"))
        Actualiza("WM14504")
        Assert.Equal("Shipped FedEx FX1450400", Header(14504))
    End Sub

    <Fact>
    Public Sub ElektraStartsHandlingAndSendsThePackageOnce()
        Actualiza("EK14505-01")
        ' Only the package (the invoice notification) makes the order invoiced.
        Assert.Equal("invoiced Estafeta ES1450500", Header(14505))
        Actualiza("EK14505-01")
        ' Handling was started once: the second time Elektra refuses it, and the package is sent again.
        Assert.Equal({"204", "409"}, Ui.Scalar("SELECT GROUP_CONCAT(LEFT(response_str, 3) ORDER BY id) FROM pcg_request WHERE source = 'ElektraStartHandling' AND request_str LIKE '%EK14505-01%'").Split(","c))
        Assert.Equal("invoiced Estafeta ES1450500", Header(14505))
    End Sub

    <Fact>
    Public Sub LiverpoolTakesTheTrackingThenTheShipment()
        ' Liverpool ships only an order whose tracking it holds: it is sent first.
        Actualiza("LP14506")
        Assert.Equal("SHIPPED FEDEX FX1450600", Header(14506))
    End Sub

    <Fact>
    Public Sub CoppelTakesTheTrackingThenTheShipment()
        Actualiza("CP14507")
        Assert.Equal("SHIPPED DHL DHL1450700", Header(14507))
    End Sub

    <Fact>
    Public Sub OrdersTheirChannelsRefuseKeepWhatTheyHad()
        ' Linio and Liverpool answer errors for orders they don't hold; the run goes on and ends as usual.
        Dim said = Actualiza("LN14508,LP14509")
        Assert.Contains(said, Function(t) t.Contains("El proceso termino con exito"))
        Assert.Equal("ready_to_ship - -", Header(14508))
        Assert.Equal("SHIPPING FEDEX FX1450900", Header(14509))
    End Sub

    <Fact>
    Public Sub ReImprimeGuiaPrintsLiverpoolsZplAndCoppelsPdfLabels()
        Ui.SignIn()
        ElreVan.My.MyProject.Forms.WarehouseDeliveryOrderListByWarehouse.Dispose()
        Ui.Main.SalidasSalidasXAlmacenToolStripMenuItem.PerformClick()
        Dim w = ElreVan.My.MyProject.Forms.WarehouseDeliveryOrderListByWarehouse
        w.SearchTxt.Text = "14510,14511"
        Ui.WithDialogs(Sub() w.Button3.PerformClick())
        For Each row As DataGridViewRow In w.DataGridView1.Rows
            row.Cells("chk").Value = True
        Next
        w.ActionMerchantCB.SelectedValue = "ReImprimeGuia"
        Dim spool = Directory.CreateDirectory(Configuration.ConfigurationManager.AppSettings("PrintSpoolFolder")).FullName
        Dim before = Directory.GetFiles(spool).ToList()
        Ui.WithDialogs(Sub() w.Button2.PerformClick(), Sub(f) If Ui.AllControls(f).OfType(Of Button)().Any(Function(b) b.Text.Replace("&", "") = "Yes") Then Ui.Click(f, "Yes"))
        Dim jobs = Directory.GetFiles(spool).Except(before).ToList()
        ' Liverpool's FedEx label comes as ZPL: sent raw to the user's label printer, stamped with the order.
        Dim zpl = File.ReadAllText(jobs.Single(Function(f) f.EndsWith(".prn")))
        Assert.Contains("^FDGuia: FX1451000^FS", zpl)
        Assert.Contains("^FDSO: 14510^FS", zpl)
        ' Coppel's FedEx label comes as a PDF, printed on the printer of LABEL_PRINT_LP_FEDEX (laser).
        Assert.Contains(jobs.Where(Function(f) f.EndsWith(".job")), Function(j) File.ReadAllText(j).Contains("14511_imp.pdf"))
        Assert.Equal("7,7", Ui.Scalar("SELECT GROUP_CONCAT(sale_order_status_id ORDER BY sale_order_id) FROM sale_order_detail WHERE sale_order_id IN (14510, 14511)"))
    End Sub
End Class
