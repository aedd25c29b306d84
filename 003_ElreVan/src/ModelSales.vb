Imports MySqlConnector

''' <summary>
''' Order write helpers. Every parameter is untyped, so callers may pass any value AddWithValue
''' accepts, and each method builds one parameterized command for _InsertUpdateData or _execScalar.
''' </summary>
Module ModelSales
    ''' <summary>
    ''' Sets the status of one order line and records it in the order's status history.
    ''' </summary>
    Public Sub _updSaleOrderStatus(sale_order_id, sale_order_detail_id, sale_order_status_id)
        Dim cmd As New MySqlCommand
        ' Both ids must match, so a detail id that belongs to another order updates nothing.
        cmd.CommandText = "UPDATE sale_order_detail SET sale_order_status_id = @sale_order_status_id WHERE sale_order_id = @sale_order_id AND sale_order_detail_id = @sale_order_detail_id"
        cmd.Parameters.AddWithValue("@sale_order_status_id", sale_order_status_id)
        cmd.Parameters.AddWithValue("@sale_order_id", sale_order_id)
        cmd.Parameters.AddWithValue("@sale_order_detail_id", sale_order_detail_id)
        _InsertUpdateData(cmd)
        ' The history row is inserted without checking the update's result, so it is written even
        ' when no line matched.
        _addSaleTracking(sale_order_id, sale_order_detail_id, sale_order_status_id)
    End Sub

    ''' <summary>
    ''' Adds a status entry to the order's history (sale_order_tracking) without changing the line.
    ''' </summary>
    Public Sub _addSaleTracking(sale_order_id, sale_order_detail_id, sale_order_status_id)
        Dim cmd As New MySqlCommand
        ' date_created takes the database server's NOW(), not the client's clock.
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
        ' Nothing for line, quantity and kit reaches the SQL as NULL, so every line of the order
        ' is copied with its own product and quantity.
        Return _addSaleOrderWarranty(sale_order_id, Nothing, Nothing, warranty_type_id, warranty_comments, user_id, Nothing)
    End Function

    ''' <summary>
    ''' Copies only the given line, with quantity replacing that line's quantity and the line
    ''' keeping its own product.
    ''' </summary>
    Public Function _CreateSaleOrderWarrantyPartial(sale_order_id, sale_order_detail_id, quantity, warranty_type_id, warranty_comments, user_id) As Integer
        Return _addSaleOrderWarranty(sale_order_id, sale_order_detail_id, quantity, warranty_type_id, warranty_comments, user_id, Nothing)
    End Function

    ''' <summary>
    ''' Copies only the given line, with its product replaced by kit_product_id and its quantity by
    ''' quantity.
    ''' </summary>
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
        ' Every parameter is added even when Nothing, because the batch refers to each one and its
        ' NULL checks depend on that.
        cmd.Parameters.AddWithValue("@sale_order_id", sale_order_id)
        cmd.Parameters.AddWithValue("@sale_order_detail_id", sale_order_detail_id)
        cmd.Parameters.AddWithValue("@quantity", quantity)
        cmd.Parameters.AddWithValue("@kit_product_id", kit_product_id)
        cmd.Parameters.AddWithValue("@warranty_type_id", warranty_type_id)
        cmd.Parameters.AddWithValue("@comments", warranty_comments)
        cmd.Parameters.AddWithValue("@user_id", user_id)
        ' The trailing SELECT LAST_INSERT_ID() returns the sale_order_warranty row's id, not the
        ' new order's; CInt converts that scalar.
        Return CInt(_execScalar(cmd))
    End Function

    ''' <summary>
    ''' Records the spare parts sent for an order under warranty (type, comments, the parts' tracking number) on its
    ''' warranty, made when the order has none yet.
    ''' </summary>
    Public Sub _updSaleOrderWarranty(sale_order_id, warranty_type_id, warranty_comments, warranty_tracking_number)
        Dim cmd As New MySqlCommand
        ' Updates every warranty row of the order, since only sale_order_id is matched.
        cmd.CommandText = "UPDATE sale_order_warranty SET warranty_type_id = @warranty_type_id, comments = @comments, tracking_number = @tracking_number WHERE sale_order_id = @sale_order_id"
        cmd.Parameters.AddWithValue("@sale_order_id", sale_order_id)
        cmd.Parameters.AddWithValue("@warranty_type_id", warranty_type_id)
        cmd.Parameters.AddWithValue("@comments", warranty_comments)
        cmd.Parameters.AddWithValue("@tracking_number", warranty_tracking_number)
        ' The UPDATE doesn't use @user_id; it is added now so the fallback INSERT can reuse the
        ' same command and parameters. The value is the user id shown in the main window after
        ' sign-in.
        cmd.Parameters.AddWithValue("@user_id", MDIParent1.UserID_lbl.Text)
        ' A False result from _InsertUpdateData is taken to mean the order has no warranty row
        ' yet, so one is inserted with the same values.
        If Not _InsertUpdateData(cmd) Then
            cmd.CommandText = "INSERT INTO sale_order_warranty (sale_order_id, warranty_type_id, comments, tracking_number, user_id) VALUES (@sale_order_id, @warranty_type_id, @comments, @tracking_number, @user_id)"
            _InsertUpdateData(cmd)
        End If
    End Sub

    ''' <summary>
    ''' Creates an order header and returns its new sale_order_id (sale_order_id 0 lets the table number it).
    ''' </summary>
    Public Function _addSaleOrderHeader(sale_order_id, sale_order_type_id, user_id, payment_id, carrier_id,
                                        total_price_tax_inc, total_price_tax_exc, total_cost_tax_inc, total_cost_tax_exc,
                                        shipping_recipient, shipping_address1, shipping_address2, shipping_city, shipping_zipcode,
                                        shipping_phone, shipping_cost, comments, reference_order_number, customer_id, channel_id,
                                        shipping_id_number, shipping_country, shipping_state, shipping_neighborhood) As String
        Dim cmd As New MySqlCommand
        ' Columns and parameters are listed in the same order, and date_add comes from NOW(). The
        ' trailing SELECT LAST_INSERT_ID() in the same batch returns the id the insert generated.
        cmd.CommandText = "INSERT INTO sale_order_header (sale_order_id, sale_order_type_id, user_id, payment_id, carrier_id, total_price_tax_inc, total_price_tax_exc, total_cost_tax_inc, total_cost_tax_exc, shipping_recipient, shipping_address1, shipping_address2, shipping_city, shipping_zipcode, shipping_phone, shipping_cost, comments, reference_order_number, customer_id, channel_id, shipping_id_number, shipping_country, shipping_state, shipping_neighborhood, date_add) " &
            "VALUES (@sale_order_id, @sale_order_type_id, @user_id, @payment_id, @carrier_id, @total_price_tax_inc, @total_price_tax_exc, @total_cost_tax_inc, @total_cost_tax_exc, @shipping_recipient, @shipping_address1, @shipping_address2, @shipping_city, @shipping_zipcode, @shipping_phone, @shipping_cost, @comments, @reference_order_number, @customer_id, @channel_id, @shipping_id_number, @shipping_country, @shipping_state, @shipping_neighborhood, NOW()); SELECT LAST_INSERT_ID()"
        cmd.Parameters.AddWithValue("@sale_order_id", sale_order_id)
        cmd.Parameters.AddWithValue("@sale_order_type_id", sale_order_type_id)
        cmd.Parameters.AddWithValue("@user_id", user_id)
        cmd.Parameters.AddWithValue("@payment_id", payment_id)
        cmd.Parameters.AddWithValue("@carrier_id", carrier_id)
        cmd.Parameters.AddWithValue("@total_price_tax_inc", total_price_tax_inc)
        cmd.Parameters.AddWithValue("@total_price_tax_exc", total_price_tax_exc)
        cmd.Parameters.AddWithValue("@total_cost_tax_inc", total_cost_tax_inc)
        cmd.Parameters.AddWithValue("@total_cost_tax_exc", total_cost_tax_exc)
        cmd.Parameters.AddWithValue("@shipping_recipient", shipping_recipient)
        cmd.Parameters.AddWithValue("@shipping_address1", shipping_address1)
        cmd.Parameters.AddWithValue("@shipping_address2", shipping_address2)
        cmd.Parameters.AddWithValue("@shipping_city", shipping_city)
        cmd.Parameters.AddWithValue("@shipping_zipcode", shipping_zipcode)
        cmd.Parameters.AddWithValue("@shipping_phone", shipping_phone)
        cmd.Parameters.AddWithValue("@shipping_cost", shipping_cost)
        cmd.Parameters.AddWithValue("@comments", comments)
        cmd.Parameters.AddWithValue("@reference_order_number", reference_order_number)
        cmd.Parameters.AddWithValue("@customer_id", customer_id)
        cmd.Parameters.AddWithValue("@channel_id", channel_id)
        cmd.Parameters.AddWithValue("@shipping_id_number", shipping_id_number)
        cmd.Parameters.AddWithValue("@shipping_country", shipping_country)
        cmd.Parameters.AddWithValue("@shipping_state", shipping_state)
        cmd.Parameters.AddWithValue("@shipping_neighborhood", shipping_neighborhood)
        ' The scalar becomes the function's String result.
        Return _execScalar(cmd)
    End Function

    ''' <summary>
    ''' Adds one line to an order. The table refuses a product_id that names no product.
    ''' </summary>
    Public Sub _addSaleOrderDetail(sale_order_id, product_id, quantity, unit_price_tax_inc, unit_price_tax_exc,
                                   cost_tax_inc, cost_tax_exc, sale_order_status_id, combination)
        Dim cmd As New MySqlCommand
        ' Unlike _updSaleOrderStatus, this writes no sale_order_tracking row, so the initial
        ' status has no history entry unless the caller adds one with _addSaleTracking.
        cmd.CommandText = "INSERT INTO sale_order_detail (sale_order_id, product_id, quantity, unit_price_tax_inc, unit_price_tax_exc, cost_tax_inc, cost_tax_exc, sale_order_status_id, combination, date_add) " &
            "VALUES (@sale_order_id, @product_id, @quantity, @unit_price_tax_inc, @unit_price_tax_exc, @cost_tax_inc, @cost_tax_exc, @sale_order_status_id, @combination, NOW())"
        cmd.Parameters.AddWithValue("@sale_order_id", sale_order_id)
        cmd.Parameters.AddWithValue("@product_id", product_id)
        cmd.Parameters.AddWithValue("@quantity", quantity)
        cmd.Parameters.AddWithValue("@unit_price_tax_inc", unit_price_tax_inc)
        cmd.Parameters.AddWithValue("@unit_price_tax_exc", unit_price_tax_exc)
        cmd.Parameters.AddWithValue("@cost_tax_inc", cost_tax_inc)
        cmd.Parameters.AddWithValue("@cost_tax_exc", cost_tax_exc)
        cmd.Parameters.AddWithValue("@sale_order_status_id", sale_order_status_id)
        cmd.Parameters.AddWithValue("@combination", combination)
        ' The result of _InsertUpdateData is discarded, so callers can't tell whether the line was
        ' stored.
        _InsertUpdateData(cmd)
    End Sub
End Module
