Imports MySqlConnector

Module ModelSales
    ''' <summary>
    ''' Sets the status of one order line and records it in the order's status history.
    ''' </summary>
    Public Sub _updSaleOrderStatus(sale_order_id, sale_order_detail_id, sale_order_status_id)
        Dim cmd As New MySqlCommand
        cmd.CommandText = "UPDATE sale_order_detail SET sale_order_status_id = @sale_order_status_id WHERE sale_order_id = @sale_order_id AND sale_order_detail_id = @sale_order_detail_id"
        cmd.Parameters.AddWithValue("@sale_order_status_id", sale_order_status_id)
        cmd.Parameters.AddWithValue("@sale_order_id", sale_order_id)
        cmd.Parameters.AddWithValue("@sale_order_detail_id", sale_order_detail_id)
        _InsertUpdateData(cmd)
        _addSaleTracking(sale_order_id, sale_order_detail_id, sale_order_status_id)
    End Sub

    ''' <summary>
    ''' Adds a status entry to the order's history (sale_order_tracking) without changing the line.
    ''' </summary>
    Public Sub _addSaleTracking(sale_order_id, sale_order_detail_id, sale_order_status_id)
        Dim cmd As New MySqlCommand
        cmd.CommandText = "INSERT INTO sale_order_tracking (sale_order_id, sale_order_detail_id, sale_order_status_id, date_created) VALUES (@sale_order_id, @sale_order_detail_id, @sale_order_status_id, NOW())"
        cmd.Parameters.AddWithValue("@sale_order_id", sale_order_id)
        cmd.Parameters.AddWithValue("@sale_order_detail_id", sale_order_detail_id)
        cmd.Parameters.AddWithValue("@sale_order_status_id", sale_order_status_id)
        _InsertUpdateData(cmd)
    End Sub

    Public Function _CreateSaleOrderWarrantyComplete(sale_order_id, warranty_type_id, warranty_comments, user_id) As Integer
        Throw New NotImplementedException("Pending: warranties (Garantia)")
    End Function

    Public Function _CreateSaleOrderWarrantyPartial(sale_order_id, sale_order_detail_id, quantity, warranty_type_id, warranty_comments, user_id) As Integer
        Throw New NotImplementedException("Pending: warranties (Garantia)")
    End Function

    Public Function _CreateSaleOrderWarrantyPartialKit(sale_order_id, sale_order_detail_id, quantity, warranty_type_id, warranty_comments, user_id, kit_product_id) As Integer
        Throw New NotImplementedException("Pending: warranties (Garantia)")
    End Function

    Public Sub _updSaleOrderWarranty(sale_order_id, warranty_type_id, warranty_comments, warranty_tracking_number)
        Throw New NotImplementedException("Pending: warranties (Garantia)")
    End Sub

    Public Function _addSaleOrderHeader(p1, sale_order_type_id, p3, p4, p5,
                                        total_price_tax_inc, total_price_tax_exc, total_cost_tax_inc, total_cost_tax_exc,
                                        shipping_recipient, shipping_address1, shipping_address2, shipping_city, shipping_zipcode,
                                        shipping_phone, shipping_cost, comments, reference_order_number, p19, channel_id,
                                        p21, country, shipping_state, shipping_neighborhood) As String
        Throw New NotImplementedException("Pending: bulk order load (Carga Masiva de Ordenes)")
    End Function

    Public Sub _addSaleOrderDetail(sale_order_id, product_id, quantity, unit_price_tax_inc, unit_price_tax_exc,
                                   cost_tax_inc, cost_tax_exc, p8, p9)
        Throw New NotImplementedException("Pending: bulk order load (Carga Masiva de Ordenes)")
    End Sub
End Module
