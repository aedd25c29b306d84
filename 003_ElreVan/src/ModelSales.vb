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

    ''' <summary>
    ''' Warranty of the whole order: a new order with all its lines. Returns the warranty's number.
    ''' </summary>
    Public Function _CreateSaleOrderWarrantyComplete(sale_order_id, warranty_type_id, warranty_comments, user_id) As Integer
        Return _addSaleOrderWarranty(sale_order_id, Nothing, Nothing, warranty_type_id, warranty_comments, user_id, Nothing)
    End Function

    Public Function _CreateSaleOrderWarrantyPartial(sale_order_id, sale_order_detail_id, quantity, warranty_type_id, warranty_comments, user_id) As Integer
        Return _addSaleOrderWarranty(sale_order_id, sale_order_detail_id, quantity, warranty_type_id, warranty_comments, user_id, Nothing)
    End Function

    Public Function _CreateSaleOrderWarrantyPartialKit(sale_order_id, sale_order_detail_id, quantity, warranty_type_id, warranty_comments, user_id, kit_product_id) As Integer
        Return _addSaleOrderWarranty(sale_order_id, sale_order_detail_id, quantity, warranty_type_id, warranty_comments, user_id, kit_product_id)
    End Function

    ''' <summary>
    ''' Records a warranty of an order (sale_order_warranty) and the new order that replaces its pieces: the order's
    ''' header with all its lines, or with one line (sale_order_detail_id) for the pieces given of its product or of
    ''' the kit's component kit_product_id. Returns the warranty's id.
    ''' </summary>
    Private Function _addSaleOrderWarranty(sale_order_id, sale_order_detail_id, quantity, warranty_type_id, warranty_comments, user_id, kit_product_id) As Integer
        Dim cmd As New MySqlCommand
        cmd.CommandText = "INSERT INTO sale_order_header (customer_id, user_id, channel_id, sale_order_type_id, carrier_id, reference_order_number, shipping_recipient, shipping_state, shipping_neighborhood, shipping_address1, shipping_address2, shipping_city, shipping_phone, shipping_zipcode) " &
            "SELECT customer_id, @user_id, channel_id, sale_order_type_id, carrier_id, reference_order_number, shipping_recipient, shipping_state, shipping_neighborhood, shipping_address1, shipping_address2, shipping_city, shipping_phone, shipping_zipcode FROM sale_order_header WHERE sale_order_id = @sale_order_id; " &
            "SET @warranty_sale_order_id = LAST_INSERT_ID(); " &
            "INSERT INTO sale_order_detail (sale_order_id, product_id, quantity) SELECT @warranty_sale_order_id, IFNULL(@kit_product_id, product_id), IFNULL(@quantity, quantity) FROM sale_order_detail " &
            "WHERE sale_order_id = @sale_order_id AND (@sale_order_detail_id IS NULL OR sale_order_detail_id = @sale_order_detail_id); " &
            "INSERT INTO sale_order_warranty (sale_order_id, sale_order_detail_id, warranty_sale_order_id, warranty_type_id, quantity, kit_product_id, comments, user_id) " &
            "VALUES (@sale_order_id, @sale_order_detail_id, @warranty_sale_order_id, @warranty_type_id, @quantity, @kit_product_id, @comments, @user_id); SELECT LAST_INSERT_ID();"
        cmd.Parameters.AddWithValue("@sale_order_id", sale_order_id)
        cmd.Parameters.AddWithValue("@sale_order_detail_id", sale_order_detail_id)
        cmd.Parameters.AddWithValue("@quantity", quantity)
        cmd.Parameters.AddWithValue("@kit_product_id", kit_product_id)
        cmd.Parameters.AddWithValue("@warranty_type_id", warranty_type_id)
        cmd.Parameters.AddWithValue("@comments", warranty_comments)
        cmd.Parameters.AddWithValue("@user_id", user_id)
        Return CInt(_execScalar(cmd))
    End Function

    ''' <summary>
    ''' Records the spare parts sent for an order under warranty (type, comments, the parts' tracking number) on its
    ''' warranty, made when the order has none yet.
    ''' </summary>
    Public Sub _updSaleOrderWarranty(sale_order_id, warranty_type_id, warranty_comments, warranty_tracking_number)
        Dim cmd As New MySqlCommand
        cmd.CommandText = "UPDATE sale_order_warranty SET warranty_type_id = @warranty_type_id, comments = @comments, tracking_number = @tracking_number WHERE sale_order_id = @sale_order_id"
        cmd.Parameters.AddWithValue("@sale_order_id", sale_order_id)
        cmd.Parameters.AddWithValue("@warranty_type_id", warranty_type_id)
        cmd.Parameters.AddWithValue("@comments", warranty_comments)
        cmd.Parameters.AddWithValue("@tracking_number", warranty_tracking_number)
        cmd.Parameters.AddWithValue("@user_id", MDIParent1.UserID_lbl.Text)
        If Not _InsertUpdateData(cmd) Then
            cmd.CommandText = "INSERT INTO sale_order_warranty (sale_order_id, warranty_type_id, comments, tracking_number, user_id) VALUES (@sale_order_id, @warranty_type_id, @comments, @tracking_number, @user_id)"
            _InsertUpdateData(cmd)
        End If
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
