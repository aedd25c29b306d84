' Holds the warehouse data-access routines. Each routine builds its own MySqlCommand with named
' parameters and passes it to one of three helpers: _GetDataSet for reads, _execScalar for single
' values and _InsertUpdateData for writes. Reads come back as a DataSet whose table is named
' "ds_kit" or "location_info". Writes stamp rows with the server's NOW() and with the user id
' shown in MDIParent1.UserID_lbl. Kit queries join product_kit on kit_product_id, so every row
' describes one component of the requested parent, and the P_ columns carry that kit link. Because
' no routine shares a command or state with another, they can be called in any order.
Option Compare Text
Imports MySqlConnector
Partial Module ModelWarehouse
    ''' <summary>
    ''' Returns one row per component of the kit whose parent product_id is main_product_id, with
    ''' cost figures and stock totals computed per component. The joins to supplier and user are
    ''' inner joins, so a component whose supplier or creating user has no row is left out. Category
    ''' is a left join, so category_name can be null.
    ''' </summary>
    Public Function _getKitItems(main_product_id) As DataSet
        Dim _MySqlCmd As New MySqlCommand
        ' product_real_cost works in two ways. For a component that is itself a kit, it adds up
        ' each sub-component's latest product_pricing cost times its quantity; otherwise it uses
        ' the component's own latest cost. product_avg_cost takes the newest product_avg_cost row
        ' and falls back to the last received invoice_amount. real_qty_available subtracts pending
        ' sales from stock. For example, 20 units across warehouses 28, 11 and 34, less 3 units on
        ' status '1' orders from the last 15 days, gives 17. Only that column is wrapped in
        ' ifnull, so the other stock sums are null when no rows match.
        _MySqlCmd.CommandText = "select `pi_a`.`product_id` AS `product_id`,`pi_a`.`class` AS `class`,`pi_a`.`supplier_id` AS `supplier_id`,`pi_a`.`category_id` AS `category_id`,`pi_a`.`product_name` AS `product_name`,`pi_a`.`seller_sku` AS `seller_sku`,`pi_a`.`reference` AS `reference`,`pi_a`.`partnumber` AS `partnumber`,`pi_a`.`cost_tax_inc` AS `cost_tax_inc`,(IF((`pi_a`.`is_kit` = 1),(select sum((select `pp`.`cost` from `product_pricing` `pp` where `pp`.`product_id` = b.`kit_product_id` order by `pp`.`date_created` desc limit 1) * b.quantity) from `merchantu`.`product` `a` left join `merchantu`.`product_kit` `b` on `a`.`product_id` = `b`.`product_id` where a.`product_id` = `pi_a`.`product_id` AND `a`.`is_kit` = 1), (select `pp`.`cost` from `product_pricing` `pp` where (`pp`.`product_id` = `pi_a`.`product_id`) order by `pp`.`date_created` desc limit 1))) AS `product_real_cost`,`pi_a`.`default_price` AS `default_price`,`pi_a`.`active` AS `active`,`pi_a`.`date_add` AS `date_add`,`pi_a`.`codebar` AS `codebar`,`pi_a`.`product_type_id` AS `product_type_id`,`pi_a`.`user_id` AS `user_id`,`pi_a`.`weight` AS `weight`,`pi_a`.`v_weight` AS `v_weight`,`pi_a`.`height` AS `height`,`pi_a`.`width` AS `width`,`pi_a`.`length` AS `length`,concat(`pi_a`.`length`, 'x', `pi_a`.`width`, 'x', `pi_a`.`height`, '-', `pi_a`.`weight`) AS `all_dimensions`,`pi_a`.`box_weight` AS `box_weight`,`pi_a`.`box_quantity` AS `box_quantity`,`pi_a`.`box_height` AS `box_height`,`pi_a`.`box_width` AS `box_width`,`pi_a`.`box_length` AS `box_length`,`pi_a`.`upc` AS `upc`,`pi_b`.`supplier_name` AS `supplier_name`,`pi_d`.`user_fullname` AS `created_by`,`pi_e`.`Descripcion` AS `category_name`,`pi_a`.`cost_tax_exc` AS `cost_tax_exc`,`pi_a`.`min_stock` AS `min_stock`,`pi_a`.`combination_id` AS `combination_id`,`pi_a`.`discount` AS `discount`,`pi_a`.`full_cost_tax_inc` AS `full_cost_tax_inc`,`pi_a`.`full_cost_tax_exc` AS `full_cost_tax_exc`,`pi_b`.`discount` AS `supplier_discount`,`pi_a`.`is_kit` AS `is_kit`,`pi_a`.`package_quantity` AS `package_quantity`,`pi_a`.`avoid_packing_count` AS `avoid_packing_count`,(IF( isnull((select `pac`.`avg_cost` from `product_avg_cost` `pac` where (`pi_a`.`product_id` = `pac`.`product_id`) order by `pac`.`date_created` desc limit 1)), ((select `pi_x9`.`invoice_amount` from `purchase_order_detail` `pi_x9` where ((`pi_x9`.`product_id` = `pi_a`.`product_id`) and (`pi_x9`.`purchase_order_status_id` = 2) and (`pi_x9`.`purchase_type` in (1, 2, 3)) and (`pi_x9`.`date_add` >= '2019-01-01')) order by `pi_x9`.`date_add` desc limit 1)), (select `pac`.`avg_cost` from `product_avg_cost` `pac` where (`pi_a`.`product_id` = `pac`.`product_id`) order by `pac`.`date_created` desc limit 1))) AS `product_avg_cost`,(select sum(`pi_x2`.`quantity`)from `mu_v_product_to_location` `pi_x2` where ((`pi_x2`.`warehouse_type_id` = 1) and (`pi_x2`.`location_type_id` in (1,6)) and (`pi_x2`.`warehouse_id` in (1,28)) and (`pi_x2`.`product_id` = `pi_a`.`product_id`))) AS `qty_available_mkz`,(select sum(`pi_x3`.`quantity`)from `product_location` `pi_x3` where ((`pi_x3`.`product_id` = `pi_a`.`product_id`) and (`pi_x3`.`location_id` = 8))) AS `qty_available_fba`,(select sum(`pi_x3`.`quantity`)from `product_location` `pi_x3` where ((`pi_x3`.`product_id` = `pi_a`.`product_id`) and (`pi_x3`.`location_id` = 6))) AS `qty_available_fbm`,(select sum(`pi_x3`.`quantity`)from `product_location` `pi_x3` where ((`pi_x3`.`product_id` = `pi_a`.`product_id`) and (`pi_x3`.`location_id` = 29))) AS `qty_available_fbl`,(select sum(`pi_x5`.`quantity`)from `product_location` `pi_x5` where ((`pi_x5`.`product_id` = `pi_a`.`product_id`) and (`pi_x5`.`location_id` = 4))) AS `qty_available_almex`,(select sum(`pi_x5`.`quantity`)from `product_location` `pi_x5` where ((`pi_x5`.`product_id` = `pi_a`.`product_id`) and (`pi_x5`.`location_id` = 398))) AS `qty_available_vallejo`,(select sum(`pi_x5`.`quantity`)from `product_location` `pi_x5` where ((`pi_x5`.`product_id` = `pi_a`.`product_id`) and (`pi_x5`.`location_id` = 405))) AS `qty_available_amazoncti`,(select sum(`pi_x5`.`quantity`)from `product_location` `pi_x5` where ((`pi_x5`.`product_id` = `pi_a`.`product_id`) and (`pi_x5`.`location_id` = 113))) AS `qty_available_refurbish`,(select sum(`pi_x5`.`quantity`)from `product_location` `pi_x5` where ((`pi_x5`.`product_id` = `pi_a`.`product_id`) and (`pi_x5`.`location_id` = 110))) AS `qty_available_warranty`,(select sum(`pi_x2`.`quantity`)from `mu_v_product_to_location` `pi_x2` where ((`pi_x2`.`warehouse_type_id` = 3) and (`pi_x2`.`location_type_id` = 3) and (`pi_x2`.`product_id` = `pi_a`.`product_id`))) AS `qty_available_supplier`,(select sum(`pi_x2`.`quantity`)from `mu_v_product_to_location` `pi_x2` where ((`pi_x2`.`location_id` = 111) and (`pi_x2`.`product_id` = `pi_a`.`product_id`))) AS `qty_returns_supplier`,(select sum(`pi_x6`.`quantity`)from `mu_v_product_to_location` `pi_x6` where ((`pi_x6`.`warehouse_type_id` = 1) and (`pi_x6`.`location_type_id` in (1,6)) and (`pi_x6`.`warehouse_id` in (28,11,34)) and (`pi_x6`.`product_id` = `pi_a`.`product_id`))) AS `qty_available`,(ifnull((select sum(`pi_x6`.`quantity`)from `mu_v_product_to_location` `pi_x6` where ((`pi_x6`.`warehouse_type_id` = 1) and (`pi_x6`.`location_type_id` in (1,6)) and (`pi_x6`.`warehouse_id` in (28,11,34)) and (`pi_x6`.`product_id` = `pi_a`.`product_id`))), 0) - ifnull((select sum(`z`.`quantity`)from `sale_order_detail` `z` where ((`z`.`product_id` = `pi_a`.`product_id`) and (`z`.`sale_order_status_id` = '1') and (`z`.`date_add` >= (curdate() - interval 15 day)))), 0)) AS `real_qty_available`,(select `pi_x7`.`quantity` from `purchase_order_detail` `pi_x7` where ((`pi_x7`.`product_id` = `pi_a`.`product_id`) and (`pi_x7`.`purchase_order_status_id` = 2) and (`pi_x7`.`purchase_type` in (1,2)))order by `pi_x7`.`date_add` desc limit 1) AS `last_quantity_rec`,(select `pi_x8`.`date_add` from `purchase_order_detail` `pi_x8` where ((`pi_x8`.`product_id` = `pi_a`.`product_id`) and (`pi_x8`.`purchase_order_status_id` = 2) and (`pi_x8`.`purchase_type` in (1,2,3)))order by `pi_x8`.`date_add` desc limit 1) AS `last_date_rec`,(select `pi_x9`.`invoice_amount` from `purchase_order_detail` `pi_x9` where ((`pi_x9`.`product_id` = `pi_a`.`product_id`) and (`pi_x9`.`purchase_order_status_id` = 2) and (`pi_x9`.`purchase_type` in (1,2,3)) and (`pi_x9`.`date_add` >= '2019-01-01'))order by `pi_x9`.`date_add` desc limit 1) AS `unit_cost_tax_exc_last_rec`,(select `pi_x10`.`unit_cost_tax_exc` from `purchase_order_detail` `pi_x10` where ((`pi_x10`.`product_id` = `pi_a`.`product_id`) and (`pi_x10`.`purchase_order_status_id` = 2) and (`pi_x10`.`purchase_type` in (1,2)) and (`pi_x10`.`date_add` >= '2019-01-01'))order by `pi_x10`.`date_add` desc limit 1) AS `purchase_unit_cost_tax_exc`,(select `pi_x11`.`discount` from `purchase_order_detail` `pi_x11` where ((`pi_x11`.`product_id` = `pi_a`.`product_id`) and (`pi_x11`.`purchase_order_status_id` = 2) and (`pi_x11`.`purchase_type` in (1,2)) and (`pi_x11`.`date_add` >= '2019-01-01'))order by `pi_x11`.`date_add` desc limit 1) AS `purchase_unit_cost_discount`, P.kit_id AS P_kit_id, P.product_id AS P_product_id, P.kit_product_id AS P_kit_product_id, P.quantity AS P_quantity, P.date_created AS P_date_created, P.user_id AS P_user_id
    from `product` `pi_a`
    join `supplier` `pi_b` on `pi_a`.`supplier_id` = `pi_b`.`supplier_id`
    join `user` `pi_d` on `pi_a`.`user_id` = `pi_d`.`user_id`
    left join `category` `pi_e` on `pi_a`.`category_id` = `pi_e`.`c_ClaveProdServ`
    JOIN product_kit P on P.kit_product_id=pi_a.product_id WHERE P.product_id = @main_product_id"
        ' main_product_id is untyped, so AddWithValue infers the MySQL type from whatever runtime
        ' value the caller passes.
        _MySqlCmd.Parameters.AddWithValue("@main_product_id", main_product_id)
        ' The result table uses the same name as in _getKitItemsWoStock, so code reading "ds_kit"
        ' finds it under either call.
        Dim _Ds As DataSet = _GetDataSet(_MySqlCmd, "ds_kit")
        Return _Ds
    End Function
    ''' <summary>
    ''' Returns the same kit-component rows as _getKitItems but without the per-location stock sums
    ''' or the cost subqueries, apart from the last received invoice amount. Instead it adds
    ''' qty_onhand (as inventory_qty), inv_new and the brand name.
    ''' </summary>
    Public Function _getKitItemsWoStock(main_product_id) As DataSet
        Dim _MySqlCmd As New MySqlCommand
        ' Brands are left-joined on official_store_id = brand_id, so brand_name is null when a
        ' product has no matching brand. All tables except product_kit are qualified with the
        ' merchantu schema.
        _MySqlCmd.CommandText = "select `pi_a`.`product_id`        AS `product_id`,
           `pi_a`.`supplier_id`       AS `supplier_id`,
           `pi_a`.`category_id`       AS `category_id`,
           `pi_a`.`product_name`      AS `product_name`,
           `pi_a`.`seller_sku`        AS `seller_sku`,
           `pi_a`.`reference`         AS `reference`,
           `pi_a`.`partnumber`        AS `partnumber`,
           `pi_a`.`cost_tax_inc`      AS `cost_tax_inc`,
           `pi_a`.`default_price`     AS `default_price`,
           `pi_a`.`active`            AS `active`,
           `pi_a`.`date_add`          AS `date_add`,
           `pi_a`.`codebar`           AS `codebar`,
           `pi_a`.`qty_onhand`        AS `inventory_qty`,
           `pi_a`.`inv_new`           AS `inv_new`,
           `pi_a`.`product_type_id`   AS `product_type_id`,
           `pi_a`.`user_id`           AS `user_id`,
           `pi_a`.`weight`            AS `weight`,
           `pi_a`.`v_weight`          AS `v_weight`,
           `pi_a`.`height`            AS `height`,
           `pi_a`.`width`             AS `width`,
           `pi_a`.`length`            AS `length`,
           `pi_a`.`upc`               AS `upc`,
           `pi_b`.`supplier_name`     AS `supplier_name`,
           `pi_d`.`user_fullname`     AS `created_by`,
           `pi_e`.`Descripcion`       AS `category_name`,
           `pi_a`.`cost_tax_exc`      AS `cost_tax_exc`,
           `pi_a`.`min_stock`         AS `min_stock`,
           `pi_a`.`combination_id`    AS `combination_id`,
           `pi_a`.`discount`          AS `discount`,
           `pi_a`.`full_cost_tax_inc` AS `full_cost_tax_inc`,
           `pi_a`.`full_cost_tax_exc` AS `full_cost_tax_exc`,
           `pi_b`.`discount`          AS `supplier_discount`,
           `pi_a`.`is_kit`            AS `is_kit`,
           (select `pi_x9`.`invoice_amount`
            from `merchantu`.`purchase_order_detail` `pi_x9`
            where ((`pi_x9`.`product_id` = `pi_a`.`product_id`) and (`pi_x9`.`purchase_order_status_id` = 2) and
                   (`pi_x9`.`purchase_type` in (1, 2, 3)) and (`pi_x9`.`date_add` >= '2019-01-01'))
            order by `pi_x9`.`date_add` desc
            limit 1)                  AS `unit_cost_tax_exc_last_rec`,
           `B`.`name`                 AS `brand_name`,
           P.kit_id AS P_kit_id, P.product_id AS P_product_id, P.kit_product_id AS P_kit_product_id, P.quantity AS P_quantity, P.date_created AS P_date_created, P.user_id AS P_user_id
    from `merchantu`.`product` `pi_a`
       join `merchantu`.`supplier` `pi_b` on `pi_a`.`supplier_id` = `pi_b`.`supplier_id`
       join `merchantu`.`user` `pi_d` on `pi_a`.`user_id` = `pi_d`.`user_id`
       left join `merchantu`.`category` `pi_e` on `pi_a`.`category_id` = `pi_e`.`c_ClaveProdServ`
            left join `merchantu`.`brands` `B` on `B`.`official_store_id` = `pi_a`.`brand_id`
    JOIN product_kit P on P.kit_product_id=pi_a.product_id WHERE P.product_id = @main_product_id"
        ' The parameter name must match the @main_product_id placeholder in the WHERE clause on
        ' product_kit.
        _MySqlCmd.Parameters.AddWithValue("@main_product_id", main_product_id)
        Dim _Ds As DataSet = _GetDataSet(_MySqlCmd, "ds_kit")
        Return _Ds
    End Function
    ''' <summary>
    ''' Picks a single pick location (type 1 or 6) in the warehouse that alone holds at least
    ''' quantity_requested of the product. Stock is not combined across locations. For example, with
    ''' 3 units in one bin and 4 in another, a request for 5 returns an empty table even though 7
    ''' units exist.
    ''' </summary>
    Public Function _getLocation(warehouse_id, product_id, quantity_requested) As DataSet
        Dim _MySqlCmd As New MySqlCommand
        ' Rows are ordered by y, then pasillo, then x, and LIMIT 1 keeps the first qualifying
        ' location in that order.
        _MySqlCmd.CommandText = "SELECT a.location_id, a.product_id, a.quantity, a.warehouse_name, a.reference, a.location_name, a.barcode FROM mu_v_product_to_location AS a WHERE a.warehouse_id = @warehouse_id" & " AND " & "a.location_type_id in (1,6) AND " & "a.quantity >= @quantity_requested" & " AND " & "a.product_id = @product_id" & " ORDER BY a.y, a.pasillo,a.x ASC LIMIT 1"
        _MySqlCmd.Parameters.AddWithValue("@warehouse_id", warehouse_id)
        _MySqlCmd.Parameters.AddWithValue("@quantity_requested", quantity_requested)
        _MySqlCmd.Parameters.AddWithValue("@product_id", product_id)
        Dim _Ds As DataSet = _GetDataSet(_MySqlCmd, "location_info")
        Return _Ds
    End Function
    ''' <summary>
    ''' Returns only the newest stock_move row for this source and product, because rows are ordered
    ''' by date_created descending and limited to one.
    ''' </summary>
    Public Function _getStockMovementsbySource(source_id, product_id) As DataSet
        Dim _MySqlCmd As New MySqlCommand
        _MySqlCmd.CommandText = "SELECT * FROM stock_move WHERE source = @source_id AND product_id = @product_id ORDER BY date_created DESC LIMIT 1;"
        _MySqlCmd.Parameters.AddWithValue("@source_id", source_id)
        _MySqlCmd.Parameters.AddWithValue("@product_id", product_id)
        ' The table is named "location_info" even though it holds stock_move rows, so callers must
        ' read it under that name.
        Dim _Ds As DataSet = _GetDataSet(_MySqlCmd, "location_info")
        Return _Ds
    End Function
    ''' <summary>
    ''' Runs the stored procedure SP_ReturnLocationQuantity and returns its scalar result as text
    ''' with the first character removed. Any exception returns an empty string. This includes a
    ''' failed call or a result that Remove cannot trim, so callers cannot tell a failure from an
    ''' empty answer.
    ''' </summary>
    Public Function _getReturnLocationQuantity(warehouse_id, product_id, qty_requested) As String
        Dim _MySqlCmd As New MySqlCommand
        Try
            _MySqlCmd.CommandText = "CALL SP_ReturnLocationQuantity(@warehouse_id, @product_id, @qty_requested)"
            _MySqlCmd.Parameters.AddWithValue("@warehouse_id", warehouse_id)
            _MySqlCmd.Parameters.AddWithValue("@product_id", product_id)
            _MySqlCmd.Parameters.AddWithValue("@qty_requested", qty_requested)
            Dim _Str = _execScalar(_MySqlCmd)
            ' Remove(0, 1) drops exactly one leading character, so a result of "x5" becomes "5". A
            ' zero-length result throws and falls into the Catch.
            _Str = _Str.Remove(0, 1)
            Return _Str
        Catch ex As Exception
            Dim _Str = ""
            Return _Str
        End Try
    End Function
    ''' <summary>
    ''' Looks up a location by its exact name. When qty_required is given and positive, the location
    ''' must also hold at least that quantity.
    ''' </summary>
    Function _getLocationIdbyName(location_name, Optional qty_required = 0) As DataSet
        Dim _MySqlCmd As New MySqlCommand

        ' The null checks use Or, but OrElse guards the comparison. When qty_required is DBNull or
        ' Nothing, the <= 0 test is never evaluated, so DBNull is never compared with a number.
        ' The default of 0 selects the name-only query.
        If (IsDBNull(qty_required) Or IsNothing(qty_required)) OrElse qty_required <= 0 Then
            _MySqlCmd.CommandText = "SELECT location_id, location_name, warehouse_id, warehouse_name,quantity,c1,c2,c3,c4,c5,c6 FROM mu_v_product_to_location WHERE location_name = @location_name LIMIT 1;"
        Else
            _MySqlCmd.CommandText = "SELECT location_id, location_name, warehouse_id, warehouse_name,quantity,c1,c2,c3,c4,c5,c6 FROM mu_v_product_to_location WHERE location_name = @location_name AND  quantity >= @qty_required LIMIT 1;"
            ' @qty_required is added only in this branch, because only this SQL text references
            ' it.
            _MySqlCmd.Parameters.AddWithValue("@qty_required", qty_required)
        End If
        ' @location_name is bound after the branch because both query texts use it.
        _MySqlCmd.Parameters.AddWithValue("@location_name", location_name)
        Dim _Ds As DataSet = _GetDataSet(_MySqlCmd, "location_info")
        Return _Ds
    End Function
    ''' <summary>
    ''' Reads location details by id from the same view that _getLocation reads per product. One
    ''' location can match several rows, and LIMIT 1 without ORDER BY keeps whichever row the server
    ''' returns first. quantity therefore comes from that single row.
    ''' </summary>
    Function _getLocationInfobyId(location_id) As DataSet
        Dim _MySqlCmd As New MySqlCommand
        _MySqlCmd.CommandText = "SELECT location_id, location_name, warehouse_id, warehouse_name,quantity,c1,c2,c3,c4,c5,c6 FROM mu_v_product_to_location WHERE location_id = @location_id LIMIT 1;"
        _MySqlCmd.Parameters.AddWithValue("@location_id", location_id)
        Dim _Ds As DataSet = _GetDataSet(_MySqlCmd, "location_info")
        Return _Ds
    End Function
    ''' <summary>
    ''' Inserts a new location with fixed defaults: type 1, warehouse 1, pasillo 'A', coordinates
    ''' 1/1/1, barcode '0', active 1 and neither scrap nor return. It returns the new location_id
    ''' from SELECT LAST_INSERT_ID(), which runs in the same command text on the same connection.
    ''' </summary>
    Public Function _addLocation(location_name) As Integer
        Dim _MySqlCmd As New MySqlCommand
        _MySqlCmd.CommandText = "INSERT INTO `location` " & "(`location_type_id`, `warehouse_id`, `location_name`, `is_scrap`, `is_return`, `pasillo`, `x`, `y`, `z`, `barcode`, `active`) " & "VALUES ('1', '1', @location_name, " & "'0', " & "'0', " & "'A', " & "'1', " & "'1', " & "'1', " & "'0', " & "'1'" & ");SELECT LAST_INSERT_ID();"
        _MySqlCmd.Parameters.AddWithValue("@location_name", location_name)
        ' The scalar id is converted implicitly to Integer before it is returned.
        Dim _int As Integer = _execScalar(_MySqlCmd)
        Return _int
    End Function
    ''' <summary>
    ''' Returns the location listed as stock_location_drop on the given supplier, but only if that
    ''' location has type 3. When the supplier does not exist or its stock_location_drop is null,
    ''' the subquery yields null and the table is empty. The function has no declared return type,
    ''' so callers receive an Object.
    ''' </summary>
    Function _getDropshippingLocation(supplier_id)
        Dim _MySqlCmd As New MySqlCommand
        ' The inner SELECT must return at most one row, which holds while supplier_id identifies a
        ' single supplier. More than one row would make the = comparison fail.
        _MySqlCmd.CommandText = "SELECT a.location_id, a.warehouse_name, a.reference, a.location_name FROM mu_v_locationinfo AS a WHERE a.location_id = (SELECT stock_location_drop FROM supplier WHERE supplier_id = @supplier_id" & ") AND " & "a.location_type_id in (3) " & " ORDER BY a.y ASC LIMIT 1"
        _MySqlCmd.Parameters.AddWithValue("@supplier_id", supplier_id)
        Dim _Ds As DataSet = _GetDataSet(_MySqlCmd, "location_info")
        Return _Ds
    End Function
    ''' <summary>
    ''' Returns the first location of type 6 in the warehouse. Without an ORDER BY, which location
    ''' comes first is left to the server.
    ''' </summary>
    Function _getRecLocation(warehouse_id, product_id, quantity_requested) As DataSet
        Dim _MySqlCmd As New MySqlCommand
        _MySqlCmd.CommandText = "SELECT a.location_id, a.warehouse_name, a.reference, a.location_name, a.barcode FROM mu_v_locationinfo AS a WHERE a.warehouse_id = @warehouse_id" & " AND " & "a.location_type_id in (6) " & "LIMIT 1;"
        _MySqlCmd.Parameters.AddWithValue("@warehouse_id", warehouse_id)
        Dim _Ds As DataSet = _GetDataSet(_MySqlCmd, "location_info")
        Return _Ds
    End Function
    ''' <summary>
    ''' Records one shipped order line in m_order_shipping with the tracking number, carrier and
    ''' warehouse. The time is the server's NOW(), and the user is whatever MDIParent1.UserID_lbl
    ''' shows when the call is made.
    ''' </summary>
    Public Sub _InsertOrderShipped(sale_order_id As String, sale_order_detail_id As String, product_id As String, tracking_number As String, carrier_name As String, warehouse_id As String)
        Dim _MyCmd As New MySqlCommand
        _MyCmd.CommandText = "INSERT INTO m_order_shipping(sale_order_id,sale_order_detail_id,product_id,date_created,tracking_number, carrier_name, warehouse_id, user_id) VALUES(@sale_order_id, @sale_order_detail_id, @product_id, NOW(), @tracking_number, @carrier_name, @warehouse_id, @user_id)"
        _MyCmd.Parameters.AddWithValue("@sale_order_id", sale_order_id)
        _MyCmd.Parameters.AddWithValue("@sale_order_detail_id", sale_order_detail_id)
        _MyCmd.Parameters.AddWithValue("@product_id", product_id)
        _MyCmd.Parameters.AddWithValue("@tracking_number", tracking_number)
        _MyCmd.Parameters.AddWithValue("@carrier_name", carrier_name)
        _MyCmd.Parameters.AddWithValue("@warehouse_id", warehouse_id)
        ' The user id is read from the label's Text, so it is stored as the label's string value.
        _MyCmd.Parameters.AddWithValue("@user_id", MDIParent1.UserID_lbl.Text)
        _InsertUpdateData(_MyCmd)
    End Sub
    Public Sub _addShipmentManifest(tracking_number As String, carrier_name As String, warehouse_id As String, batch As String)

        Dim _MyCmd As New MySqlCommand
        _MyCmd.CommandText = "INSERT INTO shipment_manifest (date_created, tracking_number, carrier_id, warehouse_id, user_id, batch) 
                VALUES( NOW(), @tracking_number, @carrier_name, @warehouse_id, @user_id, @batch)"
        _MyCmd.Parameters.AddWithValue("@tracking_number", tracking_number)
        _MyCmd.Parameters.AddWithValue("@carrier_name", carrier_name)
        _MyCmd.Parameters.AddWithValue("@warehouse_id", warehouse_id)
        _MyCmd.Parameters.AddWithValue("@user_id", MDIParent1.UserID_lbl.Text)
        _MyCmd.Parameters.AddWithValue("@batch", batch)
        _InsertUpdateData(_MyCmd)
    End Sub
    ''' <summary>
    ''' Adds a picking_list row linking a sale order to a batch and warehouse, stamped with NOW()
    ''' and the current user from UserID_lbl.
    ''' </summary>
    Sub _addPickingList(sale_order_id, batch, warehouse_id)
        Dim _mycmd As New MySqlCommand
        _mycmd.CommandText = "INSERT INTO `picking_list` (`sale_order_id`, `user_id`, `batch`, `warehouse_id`, `date_created`) " &
            " VALUES ( @sale_order_id, @user_id, @batch, @warehouse_id, NOW());"
        _mycmd.Parameters.AddWithValue("@sale_order_id", sale_order_id)
        _mycmd.Parameters.AddWithValue("@user_id", MDIParent1.UserID_lbl.Text)
        _mycmd.Parameters.AddWithValue("@batch", batch)
        _mycmd.Parameters.AddWithValue("@warehouse_id", warehouse_id)
        _InsertUpdateData(_mycmd)
    End Sub
    ''' <summary>
    ''' Totals kit_qty for one product within a picking batch. GROUP BY seller_sku produces one row
    ''' per sku, and the count is taken from the scalar result of that query.
    ''' </summary>
    Public Function _getPickingListItemCont(product_id, batch) As String
        Dim _mycmd As New MySqlCommand
        _mycmd.CommandText = "SELECT
	                                Sum( a.kit_qty ) AS cont 
                                FROM
	                                mu_v_picking_list_info AS a 
                                WHERE
	                                a.batch = @batch and product_id = @product_id
                                GROUP BY
	                                a.seller_sku"
        _mycmd.Parameters.AddWithValue("@batch", batch)
        _mycmd.Parameters.AddWithValue("@product_id", product_id)
        ' The scalar is held as an Integer and then returned as a String by implicit conversion,
        ' so a total of 7 comes back as "7".
        Dim _cont As Integer = _execScalar(_mycmd)
        Return _cont
    End Function
    ''' <summary>
    ''' Logs a received return package by tracking number and carrier. reception_status is always
    ''' inserted as 1, with the server's NOW() and the current user from UserID_lbl.
    ''' </summary>
    Public Sub _InsertPackageReception(tracking_number, carrier_name)
        Dim _mycmd As New MySqlCommand
        _mycmd.CommandText = "INSERT INTO return_package_reception
                                (tracking_number,carrier_name,reception_status,user_id,date_created) 
                                VALUES(@tracking_number,@carrier_name,1,@user_id,NOW());"
        _mycmd.Parameters.AddWithValue("@tracking_number", tracking_number)
        _mycmd.Parameters.AddWithValue("@carrier_name", carrier_name)
        _mycmd.Parameters.AddWithValue("@user_id", MDIParent1.UserID_lbl.Text)
        _InsertUpdateData(_mycmd)
    End Sub
End Module
