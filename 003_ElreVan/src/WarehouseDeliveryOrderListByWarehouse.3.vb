Option Compare Text

Imports System.ComponentModel
Imports IDAutomation.Windows.Forms.LinearBarcode
Imports MerchantBLL.ClassSupport
Imports MerchantBLL.Model
Imports ElreVan.Connection_Module
Imports ElreVan.ModelMain
Imports MySqlConnector
Imports IDAutomation.Windows.Forms.PDF417

Partial Public Class WarehouseDeliveryOrderListByWarehouse
    Inherits Telerik.WinControls.UI.RadForm

    ''' <summary>
    ''' Runs the whole search in one pass: read controls, clear grid, build SQL, query, configure
    ''' columns, bind. The grid is cleared before any validation, so an early exit on a bad date
    ''' range or on zero rows leaves it empty rather than showing the previous result.
    ''' </summary>
    Sub _SearchWarehouseDeliveryOrderList()
        Dim DS As DataSet
        Dim rowcount As Integer
        ' VB identifiers are case-insensitive, so the later warehouseId is this same variable.
        Dim WarehouseId As Integer


        ' Both pickers are parsed from their text with the current culture and reformatted as
        ' yyyy-MM-dd, which drops the time of day. In that fixed-width format, text order matches
        ' date order, so the strings can be compared directly and pasted into SQL.
        Dim dateStart As Date = Convert.ToDateTime(DateTimePicker1.Text)
        Dim StrdateStart As String = (String.Format("{0:yyyy-MM-dd}", dateStart))
        Dim dateEnd As Date = Convert.ToDateTime(DateTimePicker2.Text)
        Dim StrdateEnd As String = (String.Format("{0:yyyy-MM-dd}", dateEnd))

        ' Joins the customer_id of each selected item with commas. For example, picks 23 and 80
        ' give "23,80," and the trim gives "23,80". With nothing selected the string stays empty,
        ' and the customer filter is skipped later.
        Dim list_customer = CustomerIdLB.SelectedItems
        Dim str_customer As String = ""
        For Each SelectItems In list_customer
            str_customer += SelectItems("customer_id") & ","
        Next
        If Len(str_customer) > 0 Then str_customer = str_customer.Substring(0, str_customer.Length - 1)

        ' Same comma-join as the customers, using sale_order_status_id. An empty result makes the
        ' query fall back to statuses 2, 6, 7 and 11.
        Dim list_status_label = StatusIdLB.SelectedItems
        Dim str_status_label As String = ""
        For Each SelectItems In list_status_label
            str_status_label += SelectItems("sale_order_status_id") & ","
        Next
        If Len(str_status_label) > 0 Then str_status_label = str_status_label.Substring(0, str_status_label.Length - 1)


        ' Each name is followed by the three characters ',' and then the last two are cut off. For
        ' example, "shipped" and "ready" give "shipped','ready','", which trims to
        ' "shipped','ready'". The opening quote is supplied by the IN (' text in the later clause,
        ' so the SQL reads IN ('shipped','ready').
        Dim liststatusChannel = ChannelStatusLB.SelectedItems
        Dim strChannelStatus As String = ""
        For Each SelectItems In liststatusChannel
            strChannelStatus += SelectItems("status_name") & "','"
        Next
        If Len(strChannelStatus) > 0 Then strChannelStatus = strChannelStatus.Substring(0, strChannelStatus.Length - 2)


        ' Expects the combo to hold a selected value whose text parses as an integer. A value of 0
        ' turns the warehouse filter off further down.
        warehouseId = CInt(WarehouseIdCB.SelectedValue.ToString)

        Dim StrCarrier = (CarrierListLB.SelectedValue).ToString()
        ' Raw search box text. It is used only when longer than three characters, both split on
        ' commas and whole.
        Dim filter As String = SearchTxt.Text

        ' The command text grows by concatenation as each filter is checked. Parameters are added
        ' to the same command alongside the text that uses them.
        Dim myQuery As New MySqlCommand


        ' Dropping the columns and the data source together lets the later ColumnCount and Insert
        ' calls rebuild the layout from nothing each run.
        DataGridView1.Columns.Clear()
        DataGridView1.DataSource = Nothing

        MDIParent1.MDIMessage_lbl.Text = "Ejecutando query..."


        ' Produces one row per sale_order_detail line, left-joined to header, status, product,
        ' supplier, user, customer, order type, carrier and location view. Computed columns:
        ' shipping_status swaps in the substatus when it is buffered or manufacturing.
        ' tracking_number falls back to the newest shipping_label_info row when the header value
        ' is empty or null. flag_package_quantity is '1' only when quantity exceeds a nonzero
        ' package_quantity; for example, package 10 with quantity 12 gives '1', and quantity 10 or
        ' package 0 gives '0'. The date_* columns take the newest sale_order_tracking time for
        ' statuses 6, 7, 2 and 11. WHERE 1=1 lets every later clause start with AND.
        myQuery.CommandText = "SELECT `soh`.`sale_order_id`                                                                                                                   AS `sale_order_id`,
       `soh`.`count_items`                                                                                                                     AS `count_items`,
       `sos`.`status_name`                                                                                                                     AS `status_name`,
       (case
           when (`soh`.`shipping_substatus` = 'buffered') then 'buffered'
           when (`soh`.`shipping_substatus` = 'manufacturing') then 'manufacturing'
           else `soh`.`shipping_status` end)                                                                                                   AS `shipping_status`,
       `soh`.`shipping_substatus`                                                                                                              AS `shipping_substatus`,
       `soh`.`reference_order_number`                                                                                                          AS `reference_order_number`,
       `sod`.`product_id`                                                                                                                      AS `product_id`,
       `p`.`seller_sku`                                                                                                                        AS `seller_sku`,
       replace(`p`.`product_name`, '\r\n', '')                                                                                                 AS `product_name`,
       `p`.`supplier_id`                                                                                                                       AS `supplier_id`,
       `s`.`supplier_name`                                                                                                                     AS `supplier_name`,
       `sod`.`quantity`                                                                                                                        AS `quantity`,
       `sod`.`flag`                                                                                                                            AS `purchase_order_id`,
       `sod`.`unit_price_tax_inc`                                                                                                              AS `unit_price_tax_inc`,
       `soh`.`user_id`                                                                                                                         AS `user_id`,
       `soh`.`carrier_shipping_status`                                                                                                         AS `carrier_shipping_status`,
       `u`.`user_name`                                                                                                                         AS `user_name`,
       `sod`.`date_add`                                                                                                                        AS `date_add`, 
       `soh`.`customer_id`                                                                                                                     AS `customer_id`,
       `soh`.`multiguia_flag`                                                                                                                  AS `multiguia_flag`,
       `c`.`customer_name`                                                                                                                     AS `customer_name`,
       if(((length(`soh`.`tracking_number`) <= 0) or isnull(`soh`.`tracking_number`)), convert((select `s`.`tracking_number`
                                                                                                from `merchantu`.`shipping_label_info` `s`
                                                                                                where (`s`.`sale_order_id` = `soh`.`sale_order_id`)
                                                                                                order by `s`.`date_created` desc
                                                                                                limit 1) using utf8),
          `soh`.`tracking_number`)                                                                                                             AS `tracking_number`,
       (select `sw`.`tracking_number`
        from `merchantu`.`sale_order_warranty` `sw`
        where (`sw`.`sale_order_id` = `soh`.`sale_order_id`)
        order by `sw`.`date_created` desc
        limit 1)                                                                                                                               AS `warranty_tracking_number`,
       `sod`.`sale_order_detail_id`                                                                                                            AS `sale_order_detail_id`,
       `soh`.`shipping_recipient`                                                                                                              AS `shipping_recipient`,
       `soh`.`shipping_state`                                                                                                                  AS `shipping_state`,
       `soh`.`shipping_neighborhood`                                                                                                           AS `shipping_neighborhood`,
       `soh`.`shipping_address1`                                                                                                               AS `shipping_address1`,
       `soh`.`shipping_address2`                                                                                                               AS `shipping_address2`,
       `soh`.`shipping_city`                                                                                                                   AS `shipping_city`,
       `soh`.`shipping_phone`                                                                                                                  AS `shipping_phone`,
       `soh`.`shipping_zipcode`                                                                                                                AS `shipping_zipcode`,
       `soh`.`shipping_id_number`                                                                                                              AS `shipping_id_number`,
       `soh`.`comments`                                                                                                                        AS `comments`,
       `p`.`codebar`                                                                                                                           AS `codebar`,
       `p`.`cost_tax_inc`                                                                                                                      AS `cost_tax_inc`,
       `p`.`cost_tax_exc`                                                                                                                      AS `cost_tax_exc`,
       `p`.`is_kit`                                                                                                                            AS `is_kit`,
       `p`.`package_quantity`                                                                                                                  AS `package_quantity`,
       if((`p`.`package_quantity` <> 0), if((`sod`.`quantity` > `p`.`package_quantity`), '1', '0'),
          '0')                                                                                                                                 AS `flag_package_quantity`,
       `soh`.`mediation_status`                                                                                                                AS `mediation_status`,
       `sod`.`sale_order_status_id`                                                                                                            AS `sale_order_status_id`,
       `soh`.`sale_order_type_id`                                                                                                              AS `sale_order_type_id`,
       `soh`.`location_id_kit`                                                                                                                 AS `location_id_kit`,
       `sot`.`order_sale_name`                                                                                                                 AS `sale_order_type_name`,
       `w`.`warehouse_id`                                                                                                                      AS `warehouse_id`,
       `w`.`warehouse_name`                                                                                                                    AS `warehouse_name`,
       `w`.`warehouse_type_id`                                                                                                                 AS `warehouse_type_id`,
       `w`.`location_id`                                                                                                                       AS `location_id`,
       `w`.`location_name`                                                                                                                     AS `location_name`,
       `w`.`location_type_id`                                                                                                                  AS `location_type_id`,
       `w`.`barcode`                                                                                                                           AS `location_barcode`,
       `sod`.`product_avg_cost`                                                                                                                AS `product_avg_cost`,
       (case
           when ((`soh`.`shipment_provider` = '') or isnull(`soh`.`shipment_provider`)) then convert((select `s`.`carrier_name`
                                                                                                      from `merchantu`.`shipping_label_info` `s`
                                                                                                      where (`s`.`sale_order_id` = `soh`.`sale_order_id`)
                                                                                                      order by `s`.`date_created` desc
                                                                                                      limit 1) using utf8)
           when (`sod`.`sale_order_status_id` in (6, 8, 2) and `soh`.`customer_id` <> 81) then convert(if((`soh`.`shipment_provider` = 'custom'), convert((select `s`.`carrier_name`
                                                                                                                             from `merchantu`.`shipping_label_info` `s`
                                                                                                                             where (`s`.`sale_order_id` = `soh`.`sale_order_id`)
                                                                                                                             order by `s`.`date_created` desc
                                                                                                                             limit 1) using utf8),
                                                                            `soh`.`shipment_provider`) using utf8)
           else (case
                    when ((`soh`.`customer_id` = 23) or (`soh`.`customer_id` = 80) or (`soh`.`customer_id` = 27) or (`soh`.`customer_id` = 53))
                       then `soh`.`shipment_provider`
                    when (`soh`.`customer_id` = 81) then `merchantu`.`carrier`.`carrier_name`
                    else `merchantu`.`carrier`.`carrier_name` end) end)                                                                        AS `carrier_name`,
       (select `y`.`status_name`
        from (`merchantu`.`purchase_order_detail` `x`
                join `merchantu`.`purchase_order_status` `y` on ((`x`.`purchase_order_status_id` = `y`.`purchase_order_status_id`)))
        where ((`x`.`purchase_order_id` = `sod`.`flag`) and (`x`.`product_id` = `sod`.`product_id`)))                                          AS `purchase_line_status_id`,
       `p`.`weight`                                                                                                                            AS `weight`,
       `p`.`height`                                                                                                                            AS `height`,
       `p`.`width`                                                                                                                             AS `width`,
       `p`.`length`                                                                                                                            AS `length`,
       `soh`.`pack_id`                                                                                                                         AS `pack_id`,
       '0'                                                                                                                                     AS `shipping_amount`,
	                           
	                           
                                        (
		                                    SELECT
			                                    sum(`pi_x5`.`quantity`)
		                                    FROM
			                                    `product_location` `pi_x5`
		                                    WHERE
			                                    (
				                                    (
					                                    `pi_x5`.`product_id` = `p`.`product_id`
				                                    )
				                                    AND (`pi_x5`.`location_id` = 398)
			                                    )
	                                    ) AS `qty_available_vallejo`,
                                
                                    IF(soh.customer_id = 27, (SELECT count(*) FROM sale_order_header as y1 WHERE y1.shipping_id_number = soh.shipping_id_number AND y1.shipping_id_number <> ''
                               AND y1.date_add >= '2019-03-15'), soh.count_items) AS `count_items_2` ,
                                    (SELECT xt.date_created FROM sale_order_tracking as xt WHERE xt.sale_order_id = soh.sale_order_id AND xt.sale_order_status_id = 6 ORDER BY xt.date_created DESC LIMIT 1) as date_assigned,
                                    (SELECT xt.date_created FROM sale_order_tracking as xt WHERE xt.sale_order_id = soh.sale_order_id AND xt.sale_order_status_id = 7 ORDER BY xt.date_created DESC LIMIT 1) as date_printed,
                                    (SELECT xt.date_created FROM sale_order_tracking as xt WHERE xt.sale_order_id = soh.sale_order_id AND xt.sale_order_status_id = 2 ORDER BY xt.date_created DESC LIMIT 1) as date_packed,
                                    (SELECT xt.date_created FROM sale_order_tracking as xt WHERE xt.sale_order_id = soh.sale_order_id AND xt.sale_order_status_id = 11 ORDER BY xt.date_created DESC LIMIT 1) as date_shipped
                                    FROM `merchantu`.`sale_order_detail` `sod` left join `merchantu`.`sale_order_header` `soh` on `soh`.`sale_order_id` = `sod`.`sale_order_id` left join `merchantu`.`sale_order_status` `sos` on `sod`.`sale_order_status_id` = `sos`.`sale_order_status_id` left join `merchantu`.`product` `p` on `sod`.`product_id` = `p`.`product_id` left join `merchantu`.`supplier` `s` on `p`.`supplier_id` = `s`.`supplier_id` left join `merchantu`.`user` `u` on `soh`.`user_id` = `u`.`user_id` left join `merchantu`.`customer` `c` on `soh`.`customer_id` = `c`.`customer_id` left join `merchantu`.`sale_order_type` `sot` on `soh`.`sale_order_type_id` = `sot`.`sale_order_type_id` left join `merchantu`.`carrier` on `soh`.`carrier_id` = `merchantu`.`carrier`.`carrier_id`
        left join `merchantu`.`mu_v_locationinfo` `w` on `w`.`location_id` = `soh`.`warehouse_id` WHERE 1=1"
        ' Applies only when the text has more than three characters, so "123" is ignored entirely.
        ' The comma pieces become @filter0, @filter1 and so on, and the same list is matched
        ' exactly against sale_order_id, flag and reference_order_number. The unsplit text goes
        ' into @filterLike for substring matches. For example, "1001,1002" yields IN
        ' (@filter0,@filter1) and LIKE '%1001,1002%'. Pieces are not trimmed, so "1001, 1002"
        ' passes " 1002" with a leading space.
        Dim strFilter As String = ""
        If Len(filter) > 3 Then
            Dim filterValues = filter.Split(","c)
            For index As Integer = 0 To filterValues.Length - 1
                strFilter &= If(index > 0, ",", "") & "@filter" & index
                myQuery.Parameters.AddWithValue("@filter" & index, filterValues(index))
            Next
            myQuery.Parameters.AddWithValue("@filterLike", "%" & filter & "%")
            myQuery.CommandText &= " AND (sod.sale_order_id in (" + strFilter + ") OR sod.flag in (" + strFilter + ") OR soh.reference_order_number in (" + strFilter + ") OR p.seller_sku like @filterLike OR p.product_name like @filterLike OR soh.tracking_number like @filterLike OR soh.shipping_id_number like @filterLike OR soh.shipping_recipient like @filterLike)"
        End If

        ' Skipped when nothing is selected or when the only selection is "0". The ids are written
        ' into the SQL text as joined at the top of the method.
        If Len(str_customer) > 0 And str_customer <> "0" Then
            myQuery.CommandText &= " AND soh.customer_id in (" + str_customer + ")"
        End If

        ' Without an explicit status choice the search is limited to statuses 2, 6, 7 and 11,
        ' never all statuses.
        If Len(str_status_label) > 0 And str_status_label <> "0" Then
            myQuery.CommandText &= " AND sod.sale_order_status_id in (" + str_status_label + ")"
        Else
            myQuery.CommandText &= " AND sod.sale_order_status_id in (2,6,7,11)"
        End If

        ' Nothing selected, or a lone "0", adds no channel-status filter.
        If Len(strChannelStatus) > 0 And strChannelStatus <> "0" Then

            If strChannelStatus <> "--Todos--'" Then
                myQuery.CommandText &= " AND (case when (`soh`.`shipping_substatus` = 'buffered') then 'buffered' when (`soh`.`shipping_substatus` = 'manufacturing') then 'manufacturing'                 else `soh`.`shipping_status` end) IN ('" + strChannelStatus + ") "
            End If

        End If
        If StrCarrier <> "--Todos--" Then
            ' WHERE cannot see select-list aliases, so this repeats the CASE of the carrier_name
            ' column in the SELECT. Change both together.
            myQuery.CommandText &= " AND (case
           when ((`soh`.`shipment_provider` = '') or isnull(`soh`.`shipment_provider`)) then convert((select `s`.`carrier_name`
                                                                                                      from `merchantu`.`shipping_label_info` `s`
                                                                                                      where (`s`.`sale_order_id` = `soh`.`sale_order_id`)
                                                                                                      order by `s`.`date_created` desc
                                                                                                      limit 1) using utf8)
           when (`sod`.`sale_order_status_id` in (6, 8, 2) and `soh`.`customer_id` <> 81) then convert(if((`soh`.`shipment_provider` = 'custom'), convert((select `s`.`carrier_name`
                                                                                                                             from `merchantu`.`shipping_label_info` `s`
                                                                                                                             where (`s`.`sale_order_id` = `soh`.`sale_order_id`)
                                                                                                                             order by `s`.`date_created` desc
                                                                                                                             limit 1) using utf8),
                                                                            `soh`.`shipment_provider`) using utf8)
           else (case
                    when ((`soh`.`customer_id` = 23) or (`soh`.`customer_id` = 80) or (`soh`.`customer_id` = 27) or (`soh`.`customer_id` = 53))
                       then `soh`.`shipment_provider`
                    when (`soh`.`customer_id` = 81) then `merchantu`.`carrier`.`carrier_name`
                    else `merchantu`.`carrier`.`carrier_name` end) end) like @carrier"
            ' The pattern wraps the selected name in %, so it matches any carrier_name containing
            ' that text, not only an exact name.
            myQuery.Parameters.AddWithValue("@carrier", "%" & StrCarrier & "%")
        End If
        ' warehouseId is an Integer, so only digits are concatenated here. The test is on the
        ' location view's warehouse_id, so rows whose header warehouse_id finds no view row are
        ' dropped by this clause.
        If warehouseId <> 0 Then
            myQuery.CommandText &= " AND w.warehouse_id = " & warehouseId
        End If

        ' SUM over no matching rows gives NULL, and NULL is neither > 0 nor <= 0. A product with
        ' no rows in mu_v_product_to_location for these warehouses is left out by the stock
        ' option and counted as zero by the no-stock option. With neither option checked, stock
        ' is not filtered at all.
        If Inventory1RB.IsChecked Then
            ' The stock sum covers warehouse type 1, location types 1 and 6, and warehouses 28, 11
            ' and 34. That is a different scope from the qty_available_vallejo column (location
            ' 398 only), so the InvCTI grid column need not agree with this filter.
            myQuery.CommandText &= " AND ((SELECT
			        sum(`pi_x6`.`quantity`)
		        FROM
			        `mu_v_product_to_location` `pi_x6`
		        WHERE
			        (
				        (
					        `pi_x6`.`warehouse_type_id` = 1
				        )
				        AND (
					        `pi_x6`.`location_type_id` IN (1, 6)
				        )
				        AND (
					        `pi_x6`.`warehouse_id` IN (28, 11,34)
				        )
				        AND (
					        `pi_x6`.`product_id` = `p`.`product_id`
				        )
			        )) > 0)"

        ElseIf Inventory0RB.IsChecked Then
            ' IFNULL turns the no-rows NULL into 0, so products with no stock rows pass this
            ' branch as zero stock.
            myQuery.CommandText &= " AND (IFNULL((SELECT
			        sum(`pi_x6`.`quantity`)
		        FROM
			        `mu_v_product_to_location` `pi_x6`
		        WHERE
			        (
				        (
					        `pi_x6`.`warehouse_type_id` = 1
				        )
				        AND (
					        `pi_x6`.`location_type_id` IN (1, 6)
				        )
				        AND (
					        `pi_x6`.`warehouse_id` IN (28, 11,34)
				        )
				        AND (
					        `pi_x6`.`product_id` = `p`.`product_id`
				        )
			        )), 0) <=0 )"

        End If
        ' Keeps only lines whose product is flagged as a kit.
        If isKitCHK.IsChecked Then
            myQuery.CommandText &= " AND p.is_kit = 1"
        End If

        ' Tests the header's own count_items, not count_items_2, which is what the #Items column
        ' shows. For customer 27 the filter and the displayed count can therefore differ.
        If isCartCHK.IsChecked Then
            myQuery.CommandText &= " AND soh.count_items > 1"
        End If


        ' Filtro fechas
        If chb_FilterByDate.Checked Then

            ' String comparison of the yyyy-MM-dd texts. On a reversed range both pickers are
            ' reset to today, a message is shown and the method stops with the grid already
            ' cleared.
            If (StrdateStart > StrdateEnd) Then
                DateTimePicker1.Value = Today()
                DateTimePicker2.Value = Today()
                MsgBox("La fecha final debe ser posterior a la inicial.")
                MDIParent1.MDIMessage_lbl.Text = "..."
                Exit Sub
            End If

        Else
            ' "0" is the marker for no date filter, and the test below checks for it.
            StrdateStart = "0"
            StrdateEnd = "0"
        End If

        If StrdateStart <> "0" And StrdateEnd <> "0" Then
            If (StrdateStart = StrdateEnd) Then
                ' When start and end are the same day, LIKE on the day text matches any time on
                ' that day.
                myQuery.CommandText &= " AND sod.date_add like '%" & StrdateStart & "%'"
            Else
                ' The range runs up to, but not including, midnight after the end date, so the whole
                ' end date is included.
                myQuery.CommandText &= " AND sod.date_add >= '" & StrdateStart & "' AND sod.date_add < DATE_ADD('" & StrdateEnd & "', INTERVAL 1 DAY)"
            End If
        Else
            ' With the date filter off, the search still covers only lines added from two months
            ' before today.
            myQuery.CommandText &= " AND sod.date_add >= (DATE_SUB(CURDATE(), INTERVAL 2 MONTH))"
        End If


        ' Excludes product 30100. Because p is left-joined, a line with no matching product has a
        ' NULL product_id, and NULL <> 30100 is not true, so those lines are dropped too.
        myQuery.CommandText &= " AND p.product_id <> 30100"

        myQuery.CommandText &= " ORDER BY soh.date_add "

        ' Only the first table of the returned set is used below.
        DS = _GetDataSet(myQuery, "ds_orderlist")

        rowcount = DS.Tables(0).Rows.Count

        ' Zero rows updates the result caption, shows a message and leaves the grid empty, with no
        ' columns configured.
        If rowcount <= 0 Then
            GroupBox2.Text = "Resultado: 0"
            MDIParent1.MDIMessage_lbl.Text = "..."
            MsgBox("Sin resultados en la busqueda", MsgBoxStyle.Critical, "Sin resultados")
            Exit Sub
        Else
            GroupBox2.Text = "Resultado: " & rowcount & " registros"
        End If

        ' ColumnCount = 39 creates unbound columns at indices 0–38. Inserting the checkbox at 0
        ' shifts them to 1–39, which is why index 39 is valid below. Changing either the count or
        ' the insert shifts every index used afterwards. With AutoGenerateColumns off, only these
        ' columns appear, and extra query columns such as pack_id or weight stay in the DataTable
        ' unseen.
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.ColumnCount = 39

        ' Has no DataPropertyName, so its ticks are kept only in the grid and never come from or
        ' go back to the query.
        Dim chk As New DataGridViewCheckBoxColumn
        chk.HeaderText = ""
        chk.Width = 25
        chk.Name = "chk"


        DataGridView1.Columns.Insert(0, chk)


        ' Named count_items but bound to count_items_2. Looking this column up by name gives the
        ' adjusted count, which for customer 27 is the number of headers sharing the same
        ' non-empty shipping_id_number.
        DataGridView1.Columns(1).Name = "count_items"
        DataGridView1.Columns(1).HeaderText = "#Items"
        DataGridView1.Columns(1).DataPropertyName = "count_items_2"
        DataGridView1.Columns(1).Width = 10
        DataGridView1.Columns(1).ReadOnly = True
        DataGridView1.Columns(1).Visible = True

        ' Each column below pairs a grid Name with the query alias in DataPropertyName. The
        ' binding finds data by DataPropertyName, so the alias in the SELECT must match it
        ' exactly.
        DataGridView1.Columns(2).Name = "sale_order_id"
        DataGridView1.Columns(2).HeaderText = "#SO_iD"
        DataGridView1.Columns(2).DataPropertyName = "sale_order_id"

        DataGridView1.Columns(2).Width = 60
        DataGridView1.Columns(2).ReadOnly = True

        DataGridView1.Columns(3).Name = "status_name"
        DataGridView1.Columns(3).HeaderText = "EstatusMerchant"
        DataGridView1.Columns(3).DataPropertyName = "status_name"
        DataGridView1.Columns(3).ReadOnly = True
        DataGridView1.Columns(3).Width = 50

        DataGridView1.Columns(4).Name = "shipping_status"
        DataGridView1.Columns(4).HeaderText = "EstatusCanal"
        DataGridView1.Columns(4).DataPropertyName = "shipping_status"
        DataGridView1.Columns(4).ReadOnly = True
        DataGridView1.Columns(4).Width = 50

        DataGridView1.Columns(5).Name = "reference_order_number"
        DataGridView1.Columns(5).HeaderText = "OrdenCanal"
        DataGridView1.Columns(5).DataPropertyName = "reference_order_number"
        DataGridView1.Columns(5).Width = 70
        DataGridView1.Columns(5).ReadOnly = True

        ' Shows product_id under the header "SKU". The seller's own code is in the next column.
        DataGridView1.Columns(6).Name = "product_id"
        DataGridView1.Columns(6).HeaderText = "SKU"
        DataGridView1.Columns(6).DataPropertyName = "product_id"
        DataGridView1.Columns(6).Width = 50
        DataGridView1.Columns(6).ReadOnly = True

        DataGridView1.Columns(7).Name = "seller_sku"
        DataGridView1.Columns(7).HeaderText = "SellerSku"
        DataGridView1.Columns(7).DataPropertyName = "seller_sku"
        DataGridView1.Columns(7).Width = 70
        DataGridView1.Columns(7).ReadOnly = True

        DataGridView1.Columns(8).Name = "product_name"
        DataGridView1.Columns(8).HeaderText = "Item"
        DataGridView1.Columns(8).DataPropertyName = "product_name"
        DataGridView1.Columns(8).ReadOnly = True
        DataGridView1.Columns(8).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        DataGridView1.Columns(8).Resizable = DataGridViewTriState.True

        DataGridView1.Columns(9).Name = "supplier_name"
        DataGridView1.Columns(9).HeaderText = "Proveedor"
        DataGridView1.Columns(9).DataPropertyName = "supplier_name"
        DataGridView1.Columns(9).ReadOnly = True
        DataGridView1.Columns(9).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        DataGridView1.Columns(9).Resizable = DataGridViewTriState.True

        DataGridView1.Columns(10).Name = "quantity"
        DataGridView1.Columns(10).HeaderText = "Cant"
        DataGridView1.Columns(10).DataPropertyName = "quantity"
        DataGridView1.Columns(10).Width = 30
        DataGridView1.Columns(10).ReadOnly = True

        ' Bound to the stock sum for location 398 computed in the SELECT, not the stock total used
        ' by the inventory radio-button filter.
        DataGridView1.Columns(11).Name = "qty_available_vallejo"
        DataGridView1.Columns(11).HeaderText = "InvCTI"
        DataGridView1.Columns(11).DataPropertyName = "qty_available_vallejo"
        DataGridView1.Columns(11).Width = 30
        DataGridView1.Columns(11).ReadOnly = True

        DataGridView1.Columns(12).Name = "user_name"
        DataGridView1.Columns(12).HeaderText = "Usuario"
        DataGridView1.Columns(12).DataPropertyName = "user_name"
        DataGridView1.Columns(12).Width = 70
        DataGridView1.Columns(12).ReadOnly = True

        DataGridView1.Columns(13).Name = "date_add"
        DataGridView1.Columns(13).HeaderText = "FechaCreacion"
        DataGridView1.Columns(13).DataPropertyName = "date_add"
        DataGridView1.Columns(13).Width = 70
        DataGridView1.Columns(13).ReadOnly = True

        ' The three date columns below show the newest tracking time for statuses 7, 2 and 11.
        ' They are null when the order never reached that status.
        DataGridView1.Columns(14).Name = "date_printed"
        DataGridView1.Columns(14).HeaderText = "FechaImpresion"
        DataGridView1.Columns(14).DataPropertyName = "date_printed"
        DataGridView1.Columns(14).Width = 70
        DataGridView1.Columns(14).ReadOnly = True

        DataGridView1.Columns(15).Name = "date_packed"
        DataGridView1.Columns(15).HeaderText = "FechaEmpaque"
        DataGridView1.Columns(15).DataPropertyName = "date_packed"
        DataGridView1.Columns(15).Width = 70
        DataGridView1.Columns(15).ReadOnly = True

        DataGridView1.Columns(16).Name = "date_shipped"
        DataGridView1.Columns(16).HeaderText = "FechaEmbarque"
        DataGridView1.Columns(16).DataPropertyName = "date_shipped"
        DataGridView1.Columns(16).Width = 70
        DataGridView1.Columns(16).ReadOnly = True

        DataGridView1.Columns(17).Name = "customer_name"
        DataGridView1.Columns(17).HeaderText = "Cliente"
        DataGridView1.Columns(17).DataPropertyName = "customer_name"
        DataGridView1.Columns(17).Width = 70
        DataGridView1.Columns(17).ReadOnly = True

        ' Shows the computed carrier_name. For example, a line from customer 23 in status 7 with a
        ' non-empty shipment_provider takes the outer else branch and shows shipment_provider as
        ' stored.
        DataGridView1.Columns(18).Name = "carrier_name"
        DataGridView1.Columns(18).HeaderText = "Paqueteria"
        DataGridView1.Columns(18).DataPropertyName = "carrier_name"
        DataGridView1.Columns(18).Width = 70
        DataGridView1.Columns(18).ReadOnly = True

        DataGridView1.Columns(19).Name = "tracking_number"
        DataGridView1.Columns(19).HeaderText = "TrackingNumber"
        DataGridView1.Columns(19).DataPropertyName = "tracking_number"
        DataGridView1.Columns(19).Width = 70
        DataGridView1.Columns(19).ReadOnly = True

        DataGridView1.Columns(20).Name = "carrier_shipping_status"
        DataGridView1.Columns(20).HeaderText = "EstatusPaqueteria"
        DataGridView1.Columns(20).DataPropertyName = "carrier_shipping_status"
        DataGridView1.Columns(20).Width = 70
        DataGridView1.Columns(20).ReadOnly = True

        ' Hidden columns from here on stay bound, so each row still carries its ids and costs
        ' without displaying them.
        DataGridView1.Columns(21).Name = "sale_order_detail_id"
        DataGridView1.Columns(21).HeaderText = "Linea"
        DataGridView1.Columns(21).DataPropertyName = "sale_order_detail_id"
        DataGridView1.Columns(21).Width = 70
        DataGridView1.Columns(21).ReadOnly = True
        DataGridView1.Columns(21).Visible = False

        DataGridView1.Columns(22).Name = "warehouse_name"
        DataGridView1.Columns(22).HeaderText = "Almacen"
        DataGridView1.Columns(22).DataPropertyName = "warehouse_name"
        DataGridView1.Columns(22).Width = 70
        DataGridView1.Columns(22).ReadOnly = True

        DataGridView1.Columns(23).Name = "customer_id"
        DataGridView1.Columns(23).HeaderText = "customerid"
        DataGridView1.Columns(23).DataPropertyName = "customer_id"
        DataGridView1.Columns(23).Width = 70
        DataGridView1.Columns(23).ReadOnly = True
        DataGridView1.Columns(23).Visible = False

        DataGridView1.Columns(24).Name = "shipping_recipient"
        DataGridView1.Columns(24).HeaderText = "ShippingRecipient"
        DataGridView1.Columns(24).DataPropertyName = "shipping_recipient"
        DataGridView1.Columns(24).Width = 10
        DataGridView1.Columns(24).ReadOnly = True
        DataGridView1.Columns(24).Visible = False


        ' Shows shipping_id_number, the value count_items_2 groups on for customer 27.
        DataGridView1.Columns(25).Name = "shipping_id_number"
        DataGridView1.Columns(25).HeaderText = "CartNo."
        DataGridView1.Columns(25).DataPropertyName = "shipping_id_number"
        DataGridView1.Columns(25).Width = 10
        DataGridView1.Columns(25).ReadOnly = True
        DataGridView1.Columns(25).Visible = True

        DataGridView1.Columns(26).Name = "codebar"
        DataGridView1.Columns(26).HeaderText = "Barcode"
        DataGridView1.Columns(26).DataPropertyName = "codebar"
        DataGridView1.Columns(26).Width = 10
        DataGridView1.Columns(26).ReadOnly = True
        DataGridView1.Columns(26).Visible = False

        DataGridView1.Columns(27).Name = "is_kit"
        DataGridView1.Columns(27).HeaderText = "is_kit"
        DataGridView1.Columns(27).DataPropertyName = "is_kit"
        DataGridView1.Columns(27).Width = 10
        DataGridView1.Columns(27).ReadOnly = True
        DataGridView1.Columns(27).Visible = False

        DataGridView1.Columns(28).Name = "sale_order_status_id"
        DataGridView1.Columns(28).HeaderText = "sale_order_status_id"
        DataGridView1.Columns(28).DataPropertyName = "sale_order_status_id"
        DataGridView1.Columns(28).Width = 10
        DataGridView1.Columns(28).ReadOnly = True
        DataGridView1.Columns(28).Visible = False

        DataGridView1.Columns(29).Name = "supplier_id"
        DataGridView1.Columns(29).HeaderText = "supplier_id"
        DataGridView1.Columns(29).DataPropertyName = "supplier_id"
        DataGridView1.Columns(29).Width = 10
        DataGridView1.Columns(29).ReadOnly = True
        DataGridView1.Columns(29).Visible = False

        DataGridView1.Columns(30).Name = "warehouse_type_id"
        DataGridView1.Columns(30).HeaderText = "warehouse_type_id"
        DataGridView1.Columns(30).DataPropertyName = "warehouse_type_id"
        DataGridView1.Columns(30).Width = 70
        DataGridView1.Columns(30).ReadOnly = True
        DataGridView1.Columns(30).Visible = False

        DataGridView1.Columns(31).Name = "location_id"
        DataGridView1.Columns(31).HeaderText = "location_id"
        DataGridView1.Columns(31).DataPropertyName = "location_id"
        DataGridView1.Columns(31).Width = 70
        DataGridView1.Columns(31).ReadOnly = True
        DataGridView1.Columns(31).Visible = False

        DataGridView1.Columns(32).Name = "location_id_kit"
        DataGridView1.Columns(32).HeaderText = "location_id_kit"
        DataGridView1.Columns(32).DataPropertyName = "location_id_kit"
        DataGridView1.Columns(32).Width = 70
        DataGridView1.Columns(32).ReadOnly = True
        DataGridView1.Columns(32).Visible = False

        DataGridView1.Columns(33).Name = "cost_tax_inc"
        DataGridView1.Columns(33).HeaderText = "cost_tax_inc"
        DataGridView1.Columns(33).DataPropertyName = "cost_tax_inc"
        DataGridView1.Columns(33).Width = 70
        DataGridView1.Columns(33).ReadOnly = True
        DataGridView1.Columns(33).Visible = False

        DataGridView1.Columns(34).Name = "cost_tax_exc"
        DataGridView1.Columns(34).HeaderText = "cost_tax_exc"
        DataGridView1.Columns(34).DataPropertyName = "cost_tax_exc"
        DataGridView1.Columns(34).Width = 70
        DataGridView1.Columns(34).ReadOnly = True
        DataGridView1.Columns(34).Visible = False

        DataGridView1.Columns(35).Name = "location_name"
        DataGridView1.Columns(35).HeaderText = "Ubicacion"
        DataGridView1.Columns(35).DataPropertyName = "location_name"
        DataGridView1.Columns(35).Width = 70
        DataGridView1.Columns(35).ReadOnly = True

        DataGridView1.Columns(36).Name = "product_avg_cost"
        DataGridView1.Columns(36).HeaderText = "product_avg_cost"
        DataGridView1.Columns(36).DataPropertyName = "product_avg_cost"
        DataGridView1.Columns(36).Width = 70
        DataGridView1.Columns(36).ReadOnly = True
        DataGridView1.Columns(36).Visible = False

        DataGridView1.Columns(37).Name = "package_quantity"
        DataGridView1.Columns(37).HeaderText = "CantxEmpaque"
        DataGridView1.Columns(37).DataPropertyName = "package_quantity"
        DataGridView1.Columns(37).Width = 70
        DataGridView1.Columns(37).ReadOnly = True
        DataGridView1.Columns(37).Visible = True


        ' Holds the '1'/'0' text from the SELECT, not a number, so any reader must compare it as
        ' text.
        DataGridView1.Columns(38).Name = "flag_package_quantity"
        DataGridView1.Columns(38).HeaderText = "flag_package_quantity"
        DataGridView1.Columns(38).DataPropertyName = "flag_package_quantity"
        DataGridView1.Columns(38).Width = 70
        DataGridView1.Columns(38).ReadOnly = True
        DataGridView1.Columns(38).Visible = False

        ' Index 39 exists only because of the checkbox insert at 0.
        DataGridView1.Columns(39).Name = "mediation_status"
        DataGridView1.Columns(39).HeaderText = "Mediacion"
        DataGridView1.Columns(39).DataPropertyName = "mediation_status"
        DataGridView1.Columns(39).Width = 70
        DataGridView1.Columns(39).ReadOnly = True
        DataGridView1.Columns(39).Visible = True

        ' Binding after the columns are configured lets each one pick up its DataPropertyName.
        DataGridView1.DataSource = DS.Tables(0)

        ' Resets the status label that was set to the running message before the query.
        MDIParent1.MDIMessage_lbl.Text = "..."


    End Sub


End Class
