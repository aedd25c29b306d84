Imports MySqlConnector
Imports MerchantBLLWPF.Modelos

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

    Public Sub _Meli_feedback(reference_order_number, reason)
        Throw New NotImplementedException("Pending: Mercado Libre order feedback (Cancelar)")
    End Sub

    Public Function _Meli_ItemStockChange(item_id, new_stock, product_id, variation_id) As String
        Throw New NotImplementedException("Pending: Mercado Libre listing stock (Cancelar)")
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

    Public Sub _printLabel_Laser(sale_order_id, pages, page_range, crop)
        Throw New NotImplementedException("Pending: label printing (laser)")
    End Sub

    Public Sub _printLabel_Zebra(sale_order_id, pages, page_range)
        Throw New NotImplementedException("Pending: label printing (Zebra)")
    End Sub

    Public Sub _getPTK_KIT_Laser_2(sale_order_id, sale_order_detail_id, customer_id, reference_order_number, seller_sku, product_name, supplier_name, date_add, quantity, carrier_name, tracking_number, shipping_recipient, KitItems, locations)
        Throw New NotImplementedException("Pending: label printing (kit picking ticket)")
    End Sub

    Public Function _download_MLLabel(sale_order_id, sale_order_detail_id, shipping_id_number, shipping_recipient, customer_id) As Boolean
        Throw New NotImplementedException("Pending: Mercado Libre label download")
    End Function

    Public Function _downloadB64_MLLabel_BETA(sale_order_id, shipping_id_number, product_id, seller_sku, quantity, carrier_name) As String
        Throw New NotImplementedException("Pending: Mercado Libre label download")
    End Function

    Public Function _download_LNLabel(sale_order_id, sale_order_detail_id, shipping_recipient, shipping_id_number, reference_order_number) As Boolean
        Throw New NotImplementedException("Pending: Linio label download")
    End Function

    Public Function _dowloadB64_Paris(tracking_number, sale_order_id, product_id, seller_sku, quantity) As String
        Throw New NotImplementedException("Pending: Paris label download")
    End Function
End Module
