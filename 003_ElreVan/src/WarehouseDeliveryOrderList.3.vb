Option Compare Text

Imports System.Collections.Generic
Imports System.Data
Imports System.Security.Cryptography
Imports Telerik.WinControls

Imports MerchantBLLWPF
Imports MySqlConnector
Imports Newtonsoft
Imports Newtonsoft.Json
Imports Telerik.WinControls.UI

Imports RestSharp

Partial Public Class WarehouseDeliveryOrderList
    Inherits RadForm


    ''' <summary>
    ''' Rebuilds the grid from the filter controls. It starts a SELECT over order lines, appends one
    ''' clause per active filter with list values bound as parameters, runs it, and lays out a fixed
    ''' column set. Every list box needs a selection or Substring throws before any query runs.
    ''' </summary>
    Sub _SearchWarehouseDeliveryOrderList()
        ' DoEvents lets the wait cursor and the status text paint before the query blocks the UI
        ' thread.
        Application.UseWaitCursor = True
        ' Each selected list item must expose a Row whose ItemArray(0) holds the value to filter
        ' on. That reading is repeated for customers, suppliers, statuses and channel statuses
        ' below, so all four list sources must keep that value in their first column.
        Application.DoEvents()

        Dim OrderType As Integer

        ' rows is the number of detail lines returned, not distinct orders. It decides between the
        ' no-results message and the grid layout, and it is shown in the group box caption.
        Dim rows As Integer
        Dim searchText As String
        ' Only the first table of this dataset is ever read, both for the row count and as the
        ' grid's data source.
        Dim ds As DataSet

        ' Reading the picker text and formatting it as yyyy-MM-dd keeps only the date; any time
        ' part is dropped.
        Dim getDTP1 As Date = Convert.ToDateTime(DateTimePicker1.Text)
        Dim searchDTP1 As String = String.Format("{0:yyyy-MM-dd}", getDTP1)

        ' The end date is parsed and formatted the same way. It is compared with the start only
        ' when the date checkbox is ticked, and is replaced by "0" otherwise.
        Dim getDTP2 As Date = Convert.ToDateTime(DateTimePicker2.Text)
        Dim searchDTP2 As String = String.Format("{0:yyyy-MM-dd}", getDTP2)


        ' arrayCI collects the selected ids as comma-joined text with a trailing comma, which the
        ' Substring below removes. customerValues keeps the same ids as objects for the bound IN
        ' clause.
        Dim arrayCI As String
        Dim customerId As String
        Dim customerValues As New List(Of Object)
        arrayCI = ""
        ' Items are read in SelectedItems order. With customers 3 and 9 selected, arrayCI becomes
        ' "3,9," and customerValues holds 3 and 9.
        For Each oItem In CustomerIdLB.SelectedItems
            ' ItemArray(0) is taken as the id. Both the joined string and the bound value list
            ' read it, so the first column of the list's row source must stay the id.
            arrayCI += oItem.Row.ItemArray(0) & ","
            customerValues.Add(oItem.Row.ItemArray(0))
        Next
        ' At least one customer must be selected, because an empty string gives Substring a length
        ' of -1 and it throws. customerId only feeds the check below: "0" alone skips the filter,
        ' while "0,5" does not and binds both 0 and 5.
        customerId = arrayCI.Substring(0, arrayCI.Length - 1)

        ' Suppliers are gathered the same way: comma text for the single-"0" check, and a value
        ' list that becomes the bound IN list on p.supplier_id.
        Dim arraySI As String
        Dim supplierId As String
        Dim supplierValues As New List(Of Object)
        arraySI = ""
        For Each oItem In SupplierIdLB.SelectedItems
            arraySI += oItem.Row.ItemArray(0) & ","
            supplierValues.Add(oItem.Row.ItemArray(0))
        Next
        ' Same rule as customers. One selection is required, and the supplier filter is skipped
        ' only when the single selected value is "0".
        supplierId = arraySI.Substring(0, arraySI.Length - 1)

        ' Statuses follow the same pattern. Their value list is later bound as @status0, @status1
        ' and so on.
        Dim arraySTSID As String
        Dim statusId As String
        Dim statusValues As New List(Of Object)
        arraySTSID = ""
        For Each oItem In StatusIdLB.SelectedItems
            arraySTSID += oItem.Row.ItemArray(0) & ","
            statusValues.Add(oItem.Row.ItemArray(0))
        Next
        ' Same rule as customers. It applies to line status (sod.sale_order_status_id), not the
        ' header status.
        statusId = arraySTSID.Substring(0, arraySTSID.Length - 1)

        ' Channel statuses are joined with a quote-comma-quote separator instead of a plain comma.
        ' Only channelStatusValues reaches the SQL, as parameters; the joined text feeds only the
        ' comparisons before the channel filter.
        Dim arrayChannelStatus As String
        Dim channelStatus As String
        Dim channelStatusValues As New List(Of Object)
        arrayChannelStatus = ""
        For Each oItem In ChannelStatusLB.SelectedItems
            arrayChannelStatus += oItem.Row.ItemArray(0) & "','"
            channelStatusValues.Add(oItem.Row.ItemArray(0))
        Next
        channelStatus = arrayChannelStatus.Substring(0, arrayChannelStatus.Length - 2)


        ' Assigning the string to an Integer relies on implicit conversion, so a non-numeric value
        ' throws InvalidCastException. 0 means all types and skips the filter.
        OrderType = OrderTypeCB.SelectedValue.ToString

        Dim CarrierId As String
        CarrierId = CarrierListLB.SelectedValue.ToString


        ' The raw, untrimmed text is kept. Its length decides whether the search clause is added
        ' at all, and it is bound both split into parts and whole.
        searchText = SearchTxt.Text

        ' Text and parameters are built up together on this one command, so every appended IN
        ' clause refers to parameters added to this same command.
        Dim mainCMD As New MySqlCommand

        ' Removes the previous search's columns so the index-based layout below starts from an
        ' empty grid.
        DataGridView1.Columns.Clear()
        ' Clearing the data source as well means that an early exit or an empty result leaves a
        ' blank grid instead of the previous search's rows.
        DataGridView1.DataSource = Nothing

        ' The parent window's status label is set here and set back to "..." on the date-range
        ' exit, on the no-results branch and after binding.
        MDIParent1.MDIMessage_lbl.Text = "Ejecutando query..."


        ' Returns one row per sale_order_detail line. "where 1=1" lets every filter appended later
        ' start with AND.
        mainCMD.CommandText = "select `soh`.`sale_order_id`                                                                                                                   AS `sale_order_id`,
               `soh`.`count_items`                                                                                                                     AS `count_items`,
               `sos`.`status_name`                                                                                                                     AS `status_name`,
               (case
                    when (`soh`.`shipping_substatus` = 'buffered') then 'buffered'
                    when (`soh`.`shipping_substatus` = 'manufacturing') then 'manufacturing'
                    else `soh`.`shipping_status` end)                                                                                                  AS `shipping_status`,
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
                                                                                                        from `shipping_label_info` `s`
                                                                                                        where (`s`.`sale_order_id` = `soh`.`sale_order_id`)
                                                                                                        order by `s`.`date_created` desc
                                                                                                        limit 1) using utf8),
                  `soh`.`tracking_number`)                                                                                                             AS `tracking_number`,
               (select `sw`.`tracking_number`
                from `sale_order_warranty` `sw`
                where `sw`.`sale_order_id` = `soh`.`sale_order_id`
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
                                                                                                               from `shipping_label_info` `s`
                                                                                                               where (`s`.`sale_order_id` = `soh`.`sale_order_id`)
                                                                                                               order by `s`.`date_created` desc
                                                                                                               limit 1) using utf8)
                    when (`sod`.`sale_order_status_id` in (6, 8, 2) and `soh`.`customer_id` <> 81) then convert(
                            if((`soh`.`shipment_provider` = 'custom'), convert((select `s`.`carrier_name`
                                                                                from `shipping_label_info` `s`
                                                                                where (`s`.`sale_order_id` = `soh`.`sale_order_id`)
                                                                                order by `s`.`date_created` desc
                                                                                limit 1) using utf8), `soh`.`shipment_provider`) using utf8)
                    else (case
                              when ((`soh`.`customer_id` = 23) or (`soh`.`customer_id` = 80) or (`soh`.`customer_id` = 27) or (`soh`.`customer_id` = 53))
                                  then `soh`.`shipment_provider`
                              when (`soh`.`customer_id` = 81) then `carrier`.`carrier_name`
                              else `carrier`.`carrier_name` end) end)                                                                      AS `carrier_name`,
               (select `y`.`status_name`
                from (`purchase_order_detail` `x`
                         join `purchase_order_status` `y` on ((`x`.`purchase_order_status_id` = `y`.`purchase_order_status_id`)))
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
			                                    `mu_v_product_to_location` `pi_x5`
		                                    WHERE
					                                    `pi_x5`.`product_id` = sod.`product_id`
				                                    AND `pi_x5`.`location_type_id` = 1 and `pi_x5`.warehouse_id=1-- ´almacen elnoren '
	                                    ) AS `qty_available_elnoren`,        
 (
		                                    SELECT
			                                    sum(`pi_x5`.`quantity`)
		                                    FROM
			                                    `mu_v_product_to_location` `pi_x5`
		                                    WHERE
					                                    `pi_x5`.`product_id` = sod.`product_id`
				                                    AND `pi_x5`.`location_type_id` = 1  and `pi_x5`.warehouse_id=3-- ´almacen fullfillment Falabella '
	                                    ) AS `qty_available_FFBL`,

                                    CASE WHEN soh.customer_id = 27 THEN
                                        (SELECT count(*) FROM sale_order_header as y1 WHERE y1.shipping_id_number = soh.shipping_id_number AND y1.shipping_id_number <> '' AND y1.date_add>='2019-03-15')
                                    ELSE
                                        soh.count_items
                                    END AS `count_items_2`,
    sod.combination,
    soh.carrier_date_tracking AS carrier_date_tracking
        from `sale_order_detail` `sod` left join `sale_order_header` `soh` on `soh`.`sale_order_id` = `sod`.`sale_order_id` left join `sale_order_status` `sos` on `sod`.`sale_order_status_id` = `sos`.`sale_order_status_id` left join `product` `p` on `sod`.`product_id` = `p`.`product_id` left join `supplier` `s` on `p`.`supplier_id` = `s`.`supplier_id` left join `user` `u` on `soh`.`user_id` = `u`.`user_id` left join `customer` `c` on `soh`.`customer_id` = `c`.`customer_id` left join `sale_order_type` `sot` on `soh`.`sale_order_type_id` = `sot`.`sale_order_type_id` left join `carrier` on `soh`.`carrier_id` = `carrier`.`carrier_id`
                 left join `mu_v_locationinfo` `w` on `w`.`location_id` = `soh`.`warehouse_id`
        where 1=1 "

        ' Text of 3 characters or fewer applies no search filter, so "123" returns the same rows
        ' as an empty box.
        If Len(searchText) > 3 Then
            ' Comma-separated parts are matched exactly against order ids, label tracking numbers,
            ' sod.flag and reference numbers. Parts are not trimmed, so "1001, 1002" sends " 1002"
            ' with its leading space.
            Dim txt As String = AddInParameters(mainCMD, "search", New List(Of Object)(searchText.Split(","c)))
            ' The whole text, commas included, is used for the substring (LIKE) matches on SKU,
            ' name, tracking, warranty tracking, cart number, recipient and pack id.
            mainCMD.Parameters.AddWithValue("@searchText", searchText)
            ' For the input "1001,AB", txt is "@search0,@search1". That one placeholder list is
            ' reused in four IN clauses, so each part is compared exactly against order ids, label
            ' tracking numbers, sod.flag and reference numbers. Inside @searchText the LIKE
            ' wildcards % and _ keep their meaning.
            mainCMD.CommandText += " AND (sod.sale_order_id in (" & txt & ") OR sod.sale_order_id IN (SELECT sale_order_id FROM shipping_label_info WHERE tracking_number IN (" & txt & ")) OR sod.flag in (" & txt & ") OR soh.reference_order_number in (" & txt & ") OR p.seller_sku like CONCAT('%', @searchText, '%') OR p.product_name like CONCAT('%', @searchText, '%') OR soh.tracking_number like CONCAT('%', @searchText, '%') OR soh.sale_order_id IN (select sale_order_id from sale_order_warranty `sw` where `sw`.`sale_order_id` = `soh`.`sale_order_id` AND `sw`.`tracking_number` LIKE CONCAT('%', @searchText, '%'))  OR soh.shipping_id_number like CONCAT('%', @searchText, '%') OR soh.shipping_recipient like CONCAT('%', @searchText, '%') OR soh.pack_id LIKE CONCAT('%', @searchText, '%') )"
        End If


        ' Each list filter passes its own prefix, so placeholders never clash. Customers 5 and 7
        ' give " AND soh.customer_id in (@customer0,@customer1)". VB's And evaluates both tests,
        ' which matters nothing here since both are plain string checks.
        If Len(customerId) > 0 And customerId <> "0" Then mainCMD.CommandText += " AND soh.customer_id in (" + AddInParameters(mainCMD, "customer", customerValues) + ")"
        ' Filters on the product's supplier, not on anything stored on the order. A line whose
        ' product row is missing from the left join has a NULL supplier_id and cannot match.
        If Len(supplierId) > 0 And supplierId <> "0" Then mainCMD.CommandText += " AND p.supplier_id in (" + AddInParameters(mainCMD, "supplier", supplierValues) + ")"
        ' The status test is per detail line, so an order whose lines have different statuses can
        ' show only some of its lines.
        If Len(statusId) > 0 And statusId <> "0" Then
            mainCMD.CommandText += " AND sod.sale_order_status_id in (" + AddInParameters(mainCMD, "status", statusValues) + ")" ' orderstatusId

        End If
        ' OrderType is an Integer, so only its digits are concatenated into the text.
        If OrderType <> 0 Then mainCMD.CommandText += " AND soh.sale_order_type_id = " & OrderType

        ' The bound values are the raw item texts. Selecting "buffered" and "shipped" binds them
        ' as @channel0 and @channel1, without the quotes that appear in channelStatus.
        If Len(channelStatus) > 0 And channelStatus <> "0" Then
            ' The apostrophe is part of the compared text because of the Substring above. A
            ' selection that includes the all-statuses entry together with others does not equal
            ' this text, so the filter is still added.
            If channelStatus <> "--Todos--'" Then
                ' MySQL cannot use the select alias shipping_status in WHERE, so this repeats the
                ' buffered/manufacturing CASE from the select list. Keep both copies identical, or
                ' the filter and the displayed status will disagree.
                mainCMD.CommandText += " AND (case when (`soh`.`shipping_substatus` = 'buffered') then 'buffered' when (`soh`.`shipping_substatus` = 'manufacturing') then 'manufacturing'                 else `soh`.`shipping_status` end) IN (" + AddInParameters(mainCMD, "channel", channelStatusValues) & ") "
            End If
        End If
        ' No apostrophe is needed here, because CarrierId is the selected value unchanged rather
        ' than a joined string.
        If CarrierId <> "--Todos--" Then
            ' CONCAT wraps the value in % on both sides, so a selected value such as "Express"
            ' also matches any computed carrier name that contains it.
            mainCMD.Parameters.AddWithValue("@carrierName", CarrierId)
            ' WHERE cannot see select-list aliases, so this repeats the CASE of the carrier_name
            ' column in the SELECT. Change both together.
            mainCMD.CommandText += " AND (case
                    when ((`soh`.`shipment_provider` = '') or isnull(`soh`.`shipment_provider`)) then convert((select `s`.`carrier_name`
                                                                                                               from `shipping_label_info` `s`
                                                                                                               where (`s`.`sale_order_id` = `soh`.`sale_order_id`)
                                                                                                               order by `s`.`date_created` desc
                                                                                                               limit 1) using utf8)
                    when (`sod`.`sale_order_status_id` in (6, 8, 2) and `soh`.`customer_id` <> 81) then convert(
                            if((`soh`.`shipment_provider` = 'custom'), convert((select `s`.`carrier_name`
                                                                                from `shipping_label_info` `s`
                                                                                where (`s`.`sale_order_id` = `soh`.`sale_order_id`)
                                                                                order by `s`.`date_created` desc
                                                                                limit 1) using utf8), `soh`.`shipment_provider`) using utf8)
                    else (case
                              when ((`soh`.`customer_id` = 23) or (`soh`.`customer_id` = 80) or (`soh`.`customer_id` = 27) or (`soh`.`customer_id` = 53))
                                  then `soh`.`shipment_provider`
                              when (`soh`.`customer_id` = 81) then `carrier`.`carrier_name`
                              else `carrier`.`carrier_name` end) end) like CONCAT('%', @carrierName, '%')"
        End If


        ' When a product has no rows in the view, SUM returns NULL. NULL > 0 is unknown, so the
        ' in-stock filter leaves such a product out, and the out-of-stock filter counts it as zero.
        If Inventory1RB.IsChecked = True Then
            ' This stock sum covers only warehouse type 1, location types 1 and 6, and warehouses
            ' 28, 11 and 34. That differs from the InvELNOREN and InvFFBL columns (warehouses 1
            ' and 3, location type 1), so a row can show stock there and still fail this filter.
            mainCMD.CommandText += " AND ((SELECT
			        sum(`pi_x6`.`quantity`)
		        FROM
			        `mu_v_product_to_location` `pi_x6`
		        WHERE
					        `pi_x6`.`warehouse_type_id` = 1
				        AND 
					        `pi_x6`.`location_type_id` IN (1, 6)
				        AND 
					        `pi_x6`.`warehouse_id` IN (28, 11,34)
				        AND 
					        `pi_x6`.`product_id` = `p`.`product_id`
			        ) > 0)"
        ElseIf Inventory0RB.IsChecked = True Then
            ' IFNULL turns a missing sum into 0. Products with no matching stock rows pass, and so
            ' do products whose summed quantity is zero or negative.
            mainCMD.CommandText += " AND (IFNULL((SELECT
			        sum(`pi_x6`.`quantity`)
		        FROM
			        `mu_v_product_to_location` `pi_x6`
		        WHERE
					        `pi_x6`.`warehouse_type_id` = 1
				        AND 
					        `pi_x6`.`location_type_id` IN (1, 6)
				        AND 
					        `pi_x6`.`warehouse_id` IN (28, 11,34)
				        AND 
					        `pi_x6`.`product_id` = `p`.`product_id`
			        ), 0) <=0 )"
        End If

        ' Only rows where is_kit equals 1 pass. A NULL flag, or any other value, is excluded while
        ' the box is ticked.
        If isKitCHK.IsChecked Then
            mainCMD.CommandText += " AND p.is_kit = 1"
        End If
        If isCartCHK.IsChecked Then
            ' Tests the raw count_items, not count_items_2 shown under #Items. For customer 27, a
            ' row can pass or fail this filter on a number different from the one displayed.
            mainCMD.CommandText += " AND soh.count_items > 1"
        End If

        ' The range check runs after every other filter has been appended, so the early exit below
        ' just abandons the half-built command and runs no query.
        If chb_FilterByDate.Checked Then
            ' Both strings are yyyy-MM-dd, so comparing them as text orders them the same as the
            ' dates. On an inverted range both pickers reset to today and the method leaves before
            ' any query runs.
            If searchDTP1 > searchDTP2 Then
                ' Resetting both pickers to today leaves a valid one-day range for the next
                ' search.
                DateTimePicker1.Value = Today()
                DateTimePicker2.Value = Today()
                RadMessageBox.Show("La fecha final debe ser posterior a la inicial.", "Fecha incorrecta", MessageBoxButtons.OK, RadMessageIcon.Error)
                ' The cursor and status label are restored by hand here because this exit skips
                ' the reset further down.
                Application.UseWaitCursor = False
                MDIParent1.MDIMessage_lbl.Text = "..."
                Exit Sub
            End If
        Else
            ' "0" marks "no range" for the check below, which then falls back to the last two
            ' months.
            searchDTP1 = "0"
            searchDTP2 = "0"
        End If


        ' After the block above, either both strings are real dates or both are "0", so this test
        ' separates exactly those two cases.
        If (searchDTP1 <> "0" And searchDTP2 <> "0") Then
            If searchDTP1 = searchDTP2 Then
                ' The same-day search matches the date text anywhere in date_add, so any time on
                ' that day qualifies. Both values come from the yyyy-MM-dd format, so only digits
                ' and hyphens are concatenated into the text.
                mainCMD.CommandText += " AND sod.date_add like " + "'%" & searchDTP1 & "%'"
            Else
                ' The end bound adds one day and uses <, so every time on the end day is included
                ' and the following midnight is not. Equal dates never get here; they take the
                ' LIKE branch above.
                mainCMD.CommandText += " AND sod.date_add >= " & "'" + searchDTP1 & "'" + " AND sod.date_add < DATE_ADD(" & "'" + searchDTP2 & "'" + ", INTERVAL 1 DAY)"
            End If
        Else
            ' The window moves with the server's current date: a search run on the 15th starts at
            ' the 15th two months earlier.
            mainCMD.CommandText += " AND sod.date_add >= DATE_SUB(CURDATE(), INTERVAL 2 MONTH)"
        End If
        ' Besides excluding this product id, the comparison is not true when p.product_id is NULL.
        ' Lines whose product row is missing from the left join are therefore always dropped.
        mainCMD.CommandText += " AND p.product_id <> 30100"
        ' Sorting is on the detail line's date_add, the same field shown in FechaCreacion and used
        ' by the date filters.
        mainCMD.CommandText += " ORDER BY sod.date_add DESC"

        ' The dataset is requested under the name "ds_orderlist", and only its first table is used
        ' below.
        ds = _GetDataSet(mainCMD, "ds_orderlist")
        rows = ds.Tables(0).Rows.Count

        ' Only the cursor is reset here; each branch below resets the status label itself.
        Application.UseWaitCursor = False

        ' Because the columns and data source were cleared at the start, an empty result shows a
        ' blank grid and no column headers.
        If rows <= 0 Then
            GroupBox2.Text = "Resultado: 0"
            MDIParent1.MDIMessage_lbl.Text = "..."
            ' The message box blocks until dismissed, and the caption above already reads zero.
            MsgBox("Sin resultados en la busqueda", vbCritical, "Sin resultados")
        Else
            ' For 42 detail lines the caption reads "Resultado: 42 registros". The count is of
            ' lines, not of distinct orders.
            GroupBox2.Text = "Resultado: " & rows & " registros"

            ' This must be off before DataSource is assigned at the end, or the grid would
            ' generate its own column for every field in the query.
            DataGridView1.AutoGenerateColumns = False
            ' Creates 53 text columns at indexes 0 to 52. Inserting the checkbox at index 0 shifts
            ' them to 1 to 53, which is why the settings below run up to Columns(53). Changing
            ' this count means changing the last index configured.
            DataGridView1.ColumnCount = 53

            ' The checkbox column has no DataPropertyName, so it is unbound. Its ticks live only
            ' in the grid and are lost when the next search clears the columns.
            Dim chkcolumn As New DataGridViewCheckBoxColumn()
            chkcolumn.HeaderText = ""
            chkcolumn.Width = 26
            ' The name "chk" lets the column be found by name; the Insert below also fixes it at
            ' index 0.
            chkcolumn.Name = "chk"
            ' Inserted after ColumnCount so that the data columns start at index 1 and the
            ' checkbox stays first.
            DataGridView1.Columns.Insert(0, chkcolumn)

            DataGridView1.Columns(1).Name = "count_items"
            DataGridView1.Columns(1).HeaderText = "#Items"
            ' This column is named count_items but displays count_items_2, so for customer 27 it
            ' shows the shared-cart count.
            DataGridView1.Columns(1).DataPropertyName = "count_items_2"
            DataGridView1.Columns(1).Width = 10
            DataGridView1.Columns(1).ReadOnly = True
            DataGridView1.Columns(1).Visible = True

            ' Every column from here on is set by index. Inserting or removing one shifts all
            ' later indexes, so the Name, header and field settings below would land on the wrong
            ' columns.
            DataGridView1.Columns(2).Name = "sale_order_id"
            DataGridView1.Columns(2).HeaderText = "#SO_iD"
            DataGridView1.Columns(2).DataPropertyName = "sale_order_id"
            DataGridView1.Columns(2).Width = 60
            DataGridView1.Columns(2).ReadOnly = True

            ' status_name comes from the line's sale_order_status_id, so it agrees with the status
            ' filter rather than with any header-level status.
            DataGridView1.Columns(3).Name = "status_name"
            DataGridView1.Columns(3).HeaderText = "EstatusMerchant"
            DataGridView1.Columns(3).DataPropertyName = "status_name"
            DataGridView1.Columns(3).ReadOnly = True
            DataGridView1.Columns(3).Width = 50

            ' The displayed value is the computed status, in which a buffered or manufacturing
            ' substatus replaces shipping_status. The channel filter tests that same expression.
            DataGridView1.Columns(4).Name = "shipping_status"
            DataGridView1.Columns(4).HeaderText = "EstatusCanal"
            DataGridView1.Columns(4).DataPropertyName = "shipping_status"
            DataGridView1.Columns(4).ReadOnly = True
            DataGridView1.Columns(4).Width = 50


            ' Reference numbers also take part in the exact-match part of the text search, so a
            ' value copied from this column into the search box finds the order again.
            DataGridView1.Columns(5).Name = "reference_order_number"
            DataGridView1.Columns(5).HeaderText = "OrdenCanal"
            DataGridView1.Columns(5).DataPropertyName = "reference_order_number"
            DataGridView1.Columns(5).Width = 70
            DataGridView1.Columns(5).ReadOnly = True

            ' Headed SKU but bound to product_id; the seller's own code is in the next column.
            DataGridView1.Columns(6).Name = "product_id"
            DataGridView1.Columns(6).HeaderText = "SKU"
            DataGridView1.Columns(6).DataPropertyName = "product_id"
            DataGridView1.Columns(6).Width = 50
            DataGridView1.Columns(6).ReadOnly = True

            DataGridView1.Columns(7).Name = "seller_sku"
            DataGridView1.Columns(7).HeaderText = "SellerSku"
            DataGridView1.Columns(7).DataPropertyName = "seller_sku"
            ' AutoSizeMode None with Resizable True keeps the column at its default width while
            ' still letting the user drag it wider.
            DataGridView1.Columns(7).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            DataGridView1.Columns(7).Resizable = DataGridViewTriState.True
            DataGridView1.Columns(7).ReadOnly = True

            ' The query strips CR LF pairs from product_name, so each name stays on one line in
            ' the cell.
            DataGridView1.Columns(8).Name = "product_name"
            DataGridView1.Columns(8).HeaderText = "Item"
            DataGridView1.Columns(8).DataPropertyName = "product_name"
            DataGridView1.Columns(8).ReadOnly = True
            DataGridView1.Columns(8).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            DataGridView1.Columns(8).Resizable = DataGridViewTriState.True

            ' The supplier comes through the product's supplier_id. A product with no matching
            ' supplier row leaves the cell empty.
            DataGridView1.Columns(9).Name = "supplier_name"
            DataGridView1.Columns(9).HeaderText = "Proveedor"
            DataGridView1.Columns(9).DataPropertyName = "supplier_name"
            DataGridView1.Columns(9).ReadOnly = True
            DataGridView1.Columns(9).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            DataGridView1.Columns(9).Resizable = DataGridViewTriState.True

            ' Quantity is per detail line, so each line of an order shows its own quantity.
            DataGridView1.Columns(10).Name = "quantity"
            DataGridView1.Columns(10).HeaderText = "Cant"
            DataGridView1.Columns(10).DataPropertyName = "quantity"
            DataGridView1.Columns(10).Width = 30
            DataGridView1.Columns(10).ReadOnly = True

            ' The two stock columns sum location type 1 in warehouse 1 and in warehouse 3
            ' respectively. A product with no rows there gets NULL and an empty cell, not 0.
            DataGridView1.Columns(11).Name = "qty_available_elnoren"
            DataGridView1.Columns(11).HeaderText = "InvELNOREN"
            DataGridView1.Columns(11).DataPropertyName = "qty_available_elnoren"
            DataGridView1.Columns(11).Width = 30
            DataGridView1.Columns(11).ReadOnly = True
            DataGridView1.Columns(11).Visible = True

            DataGridView1.Columns(12).Name = "qty_available_FFBL"
            DataGridView1.Columns(12).HeaderText = "InvFFBL"
            DataGridView1.Columns(12).DataPropertyName = "qty_available_FFBL"
            DataGridView1.Columns(12).Width = 30
            DataGridView1.Columns(12).ReadOnly = True
            DataGridView1.Columns(12).Visible = True

            ' The user name is joined through the header's user_id, so every line of one order
            ' shows the same user.
            DataGridView1.Columns(13).Name = "user_name"
            DataGridView1.Columns(13).HeaderText = "Usuario"
            DataGridView1.Columns(13).DataPropertyName = "user_name"
            DataGridView1.Columns(13).Width = 70
            DataGridView1.Columns(13).ReadOnly = True

            ' date_add is the detail line's date, the same field the date filters and the ordering
            ' use.
            DataGridView1.Columns(14).Name = "date_add"
            DataGridView1.Columns(14).HeaderText = "FechaCreacion"
            DataGridView1.Columns(14).DataPropertyName = "date_add"
            DataGridView1.Columns(14).Width = 70
            DataGridView1.Columns(14).ReadOnly = True

            ' Mediation status is read from the header, so it repeats on each line of the order.
            DataGridView1.Columns(15).Name = "mediation_status"
            DataGridView1.Columns(15).HeaderText = "EstatusMediacion"
            DataGridView1.Columns(15).DataPropertyName = "mediation_status"
            DataGridView1.Columns(15).Width = 70
            DataGridView1.Columns(15).ReadOnly = True

            DataGridView1.Columns(16).Name = "customer_name"
            DataGridView1.Columns(16).HeaderText = "Cliente"
            DataGridView1.Columns(16).DataPropertyName = "customer_name"
            DataGridView1.Columns(16).Width = 70
            DataGridView1.Columns(16).ReadOnly = True

            ' Shows the computed carrier name, the same expression the carrier filter matches
            ' against.
            DataGridView1.Columns(17).Name = "carrier_name"
            DataGridView1.Columns(17).HeaderText = "Paqueteria"
            DataGridView1.Columns(17).DataPropertyName = "carrier_name"
            DataGridView1.Columns(17).Width = 70
            DataGridView1.Columns(17).ReadOnly = True

            ' When the header's tracking number is empty or NULL, this shows the most recent
            ' tracking number from shipping_label_info for the order.
            DataGridView1.Columns(18).Name = "tracking_number"
            DataGridView1.Columns(18).HeaderText = "TrackingNumber"
            DataGridView1.Columns(18).DataPropertyName = "tracking_number"
            DataGridView1.Columns(18).Width = 70
            DataGridView1.Columns(18).ReadOnly = True

            ' The carrier shipping status and the date in the next column both come from the
            ' header, not from shipping_label_info.
            DataGridView1.Columns(19).Name = "carrier_shipping_status"
            DataGridView1.Columns(19).HeaderText = "EstatusPaqueteria"
            DataGridView1.Columns(19).DataPropertyName = "carrier_shipping_status"
            DataGridView1.Columns(19).Width = 70
            DataGridView1.Columns(19).ReadOnly = True

            DataGridView1.Columns(20).Name = "carrier_date_tracking"
            DataGridView1.Columns(20).HeaderText = "Fecha estatus paqueteria"
            DataGridView1.Columns(20).DataPropertyName = "carrier_date_tracking"
            DataGridView1.Columns(20).Width = 70
            DataGridView1.Columns(20).ReadOnly = True

            ' The hidden line id ties each grid row to one sale_order_detail row, since
            ' sale_order_id repeats on every line of an order.
            DataGridView1.Columns(21).Name = "sale_order_detail_id"
            DataGridView1.Columns(21).HeaderText = "Linea"
            DataGridView1.Columns(21).DataPropertyName = "sale_order_detail_id"
            DataGridView1.Columns(21).Width = 70
            DataGridView1.Columns(21).ReadOnly = True
            DataGridView1.Columns(21).Visible = False

            ' Warehouse and location fields come from mu_v_locationinfo, whose location_id is
            ' joined against the header's warehouse_id. When nothing matches, these cells are
            ' empty.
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

            ' Hidden in the grid, but shipping_recipient is still searched by the text filter.
            DataGridView1.Columns(24).Name = "shipping_recipient"
            DataGridView1.Columns(24).HeaderText = "ShippingRecipient"
            DataGridView1.Columns(24).DataPropertyName = "shipping_recipient"
            DataGridView1.Columns(24).Width = 10
            DataGridView1.Columns(24).ReadOnly = True
            DataGridView1.Columns(24).Visible = False

            ' CartNo. shows shipping_id_number. For customer 27, count_items_2 counts orders by
            ' this field, so orders sharing a cart number explain an #Items value larger than the
            ' order's own count.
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

            ' The raw line status id behind status_name; it is the value the status filter
            ' compares.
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

            ' location_id and warehouse_type_id come from the location view; location_id_kit in
            ' the next column comes from the header.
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

            ' cost_tax_inc and cost_tax_exc are read from the product row, so they reflect the
            ' product's values when the query runs.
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

            ' Package quantity is visible here; the flag in the next column is derived from it.
            DataGridView1.Columns(36).Name = "package_quantity"
            DataGridView1.Columns(36).HeaderText = "CantxEmpaque"
            DataGridView1.Columns(36).DataPropertyName = "package_quantity"
            DataGridView1.Columns(36).Width = 70
            DataGridView1.Columns(36).ReadOnly = True
            DataGridView1.Columns(36).Visible = True

            ' flag_package_quantity is '1' when the line quantity exceeds a nonzero package
            ' quantity. Quantity 5 with package quantity 3 gives '1', quantity 3 gives '0', and
            ' package quantity 0 always gives '0'.
            DataGridView1.Columns(37).Name = "flag_package_quantity"
            DataGridView1.Columns(37).HeaderText = "flag_package_quantity"
            DataGridView1.Columns(37).DataPropertyName = "flag_package_quantity"
            DataGridView1.Columns(37).Width = 70
            DataGridView1.Columns(37).ReadOnly = True
            DataGridView1.Columns(37).Visible = False

            DataGridView1.Columns(38).Name = "combination"
            DataGridView1.Columns(38).HeaderText = "combination"
            DataGridView1.Columns(38).DataPropertyName = "combination"
            DataGridView1.Columns(38).Width = 70
            DataGridView1.Columns(38).ReadOnly = True
            DataGridView1.Columns(38).Visible = False


            DataGridView1.Columns(39).Name = "sale_order_type_id"
            DataGridView1.Columns(39).HeaderText = "sale_order_type_id"
            DataGridView1.Columns(39).DataPropertyName = "sale_order_type_id"
            DataGridView1.Columns(39).Width = 70
            DataGridView1.Columns(39).ReadOnly = True
            DataGridView1.Columns(39).Visible = False

            ' Indexes 40 to 47 reuse names and fields already set at indexes 33 to 39
            ' (cost_tax_inc, location_name, package_quantity and others). A lookup by name cannot
            ' tell the copies apart, so reach these columns by index.
            DataGridView1.Columns(40).Name = "cost_tax_inc"
            DataGridView1.Columns(40).HeaderText = "cost_tax_inc"
            DataGridView1.Columns(40).DataPropertyName = "cost_tax_inc"
            DataGridView1.Columns(40).Width = 70
            DataGridView1.Columns(40).ReadOnly = True
            DataGridView1.Columns(40).Visible = False

            DataGridView1.Columns(41).Name = "cost_tax_exc"
            DataGridView1.Columns(41).HeaderText = "cost_tax_exc"
            DataGridView1.Columns(41).DataPropertyName = "cost_tax_exc"
            DataGridView1.Columns(41).Width = 70
            DataGridView1.Columns(41).ReadOnly = True
            DataGridView1.Columns(41).Visible = False

            DataGridView1.Columns(42).Name = "location_name"
            DataGridView1.Columns(42).HeaderText = "Ubicacion"
            DataGridView1.Columns(42).DataPropertyName = "location_name"
            DataGridView1.Columns(42).Width = 70
            DataGridView1.Columns(42).ReadOnly = True
            DataGridView1.Columns(42).Visible = False

            ' Unlike the cost fields from product, product_avg_cost is read from the detail line
            ' itself.
            DataGridView1.Columns(43).Name = "product_avg_cost"
            DataGridView1.Columns(43).HeaderText = "product_avg_cost"
            DataGridView1.Columns(43).DataPropertyName = "product_avg_cost"
            DataGridView1.Columns(43).Width = 70
            DataGridView1.Columns(43).ReadOnly = True
            DataGridView1.Columns(43).Visible = False

            DataGridView1.Columns(44).Name = "package_quantity"
            DataGridView1.Columns(44).HeaderText = "CantxEmpaque"
            DataGridView1.Columns(44).DataPropertyName = "package_quantity"
            DataGridView1.Columns(44).Width = 70
            DataGridView1.Columns(44).ReadOnly = True
            DataGridView1.Columns(44).Visible = False

            DataGridView1.Columns(45).Name = "flag_package_quantity"
            DataGridView1.Columns(45).HeaderText = "flag_package_quantity"
            DataGridView1.Columns(45).DataPropertyName = "flag_package_quantity"
            DataGridView1.Columns(45).Width = 70
            DataGridView1.Columns(45).ReadOnly = True
            DataGridView1.Columns(45).Visible = False

            DataGridView1.Columns(46).Name = "combination"
            DataGridView1.Columns(46).HeaderText = "combination"
            DataGridView1.Columns(46).DataPropertyName = "combination"
            DataGridView1.Columns(46).Width = 70
            DataGridView1.Columns(46).ReadOnly = True
            DataGridView1.Columns(46).Visible = False

            DataGridView1.Columns(47).Name = "sale_order_type_id"
            DataGridView1.Columns(47).HeaderText = "sale_order_type_id"
            DataGridView1.Columns(47).DataPropertyName = "sale_order_type_id"
            DataGridView1.Columns(47).Width = 70
            DataGridView1.Columns(47).ReadOnly = True
            DataGridView1.Columns(47).Visible = False

            ' shipping_recipient is also bound, hidden, at index 24. This copy has a different
            ' header text but the same Name.
            DataGridView1.Columns(48).Name = "shipping_recipient"
            DataGridView1.Columns(48).HeaderText = "Nombre_Cliente"
            DataGridView1.Columns(48).DataPropertyName = "shipping_recipient"
            DataGridView1.Columns(48).Width = 70
            DataGridView1.Columns(48).ReadOnly = True
            DataGridView1.Columns(48).Visible = False

            ' The hidden address fields from here to index 53 are header values, repeated on each
            ' line of the order.
            DataGridView1.Columns(49).Name = "shipping_neighborhood"
            DataGridView1.Columns(49).HeaderText = "Comuna_shipp"
            DataGridView1.Columns(49).DataPropertyName = "shipping_neighborhood"
            DataGridView1.Columns(49).Width = 70
            DataGridView1.Columns(49).ReadOnly = True
            DataGridView1.Columns(49).Visible = False

            DataGridView1.Columns(50).Name = "shipping_city"
            DataGridView1.Columns(50).HeaderText = "Ciudad"
            DataGridView1.Columns(50).DataPropertyName = "shipping_city"
            DataGridView1.Columns(50).Width = 70
            DataGridView1.Columns(50).ReadOnly = True
            DataGridView1.Columns(50).Visible = False


            DataGridView1.Columns(51).Name = "shipping_address1"
            DataGridView1.Columns(51).HeaderText = "direccion_1"
            DataGridView1.Columns(51).DataPropertyName = "shipping_address1"
            DataGridView1.Columns(51).Width = 70
            DataGridView1.Columns(51).ReadOnly = True
            DataGridView1.Columns(51).Visible = False


            DataGridView1.Columns(52).Name = "unit_price_tax_inc"
            DataGridView1.Columns(52).HeaderText = "Precio_Unit_conIVA"
            DataGridView1.Columns(52).DataPropertyName = "unit_price_tax_inc"
            DataGridView1.Columns(52).Width = 70
            DataGridView1.Columns(52).ReadOnly = True
            DataGridView1.Columns(52).Visible = False

            ' Index 53 is the last one that exists after the checkbox insert; configuring index 54
            ' would throw.
            DataGridView1.Columns(53).Name = "shipping_address2"
            DataGridView1.Columns(53).HeaderText = "direccion_2"
            DataGridView1.Columns(53).DataPropertyName = "shipping_address2"
            DataGridView1.Columns(53).Width = 70
            DataGridView1.Columns(53).ReadOnly = True
            DataGridView1.Columns(53).Visible = False

            ' Bound last, with AutoGenerateColumns off, so only the configured columns appear.
            ' Query columns without a matching DataPropertyName stay in the table but get no grid
            ' column.
            DataGridView1.DataSource = ds.Tables(0)

            ' The label is reset only after binding, so it keeps showing the query message until
            ' the grid has its data.
            MDIParent1.MDIMessage_lbl.Text = "..."

        End If
    End Sub

    Private Shared Function AddInParameters(cmd As MySqlCommand, prefix As String, values As List(Of Object)) As String
        Dim names As New List(Of String)
        ' For an empty list the loop does not run and an empty string comes back, which would
        ' leave "IN ()" in the SQL. Each caller above reaches it only with at least one value.
        For i As Integer = 0 To values.Count - 1
            ' Names are the prefix plus the zero-based position, so each call on one command needs
            ' its own prefix or the names would repeat.
            Dim name As String = "@" & prefix & i
            ' AddWithValue infers the parameter type from the runtime type of each value.
            cmd.Parameters.AddWithValue(name, values(i))
            names.Add(name)
        Next
        ' Only the names are returned for the SQL text; the values themselves stay in the
        ' parameter collection.
        Return String.Join(",", names)
    End Function



End Class
