Option Compare Text

Imports MySqlConnector
Imports System.ComponentModel
Imports Newtonsoft.Json.Linq
Imports System.Xml
Imports Telerik.WinControls
Imports Telerik.WinControls.UI

''' <summary>
''' This form searches sale order lines. Its handlers find grid cells by the column Names set in the
''' search ("chk", "sale_order_id" and others), so renaming a column breaks them.
''' </summary>
Public Class BitacoraVentas


    Private Sub BitacoraVentas_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The command carries only a CommandText and no parameters. The first table of the DataSet
        ' that _GetDataSet returns becomes each list's data source.
        Dim _MysqlCommand As New MySqlCommand

        ' Only suppliers with active = 1 are listed. UNION merges the placeholder row with them,
        ' and ORDER BY 2 sorts the whole result by name, so the placeholder's place depends on how
        ' its dashed text sorts against real names. The search compares against its id 0 to decide
        ' whether to add a supplier filter.
        _MysqlCommand.CommandText = "SELECT 0 as 'supplier_id', '--Elija una opcion--' as 'supplier_name' UNION SELECT supplier_id, supplier_name FROM supplier WHERE active = 1 ORDER BY 2"
        Dim _dslist As DataSet = _GetDataSet(_MysqlCommand, "ds_supplier_list")
        ' _with1 is just a second reference to the list control. Setting it to Nothing at the end
        ' drops only that local reference and leaves the control and its bound data in place.
        Dim _with1 = SupplierIdLB
        _with1.DataSource = _dslist.Tables(0)
        _with1.DisplayMember = "supplier_name"
        ' The search reads the supplier_id field of each selected row when it builds its IN list,
        ' so this ValueMember and that field name must match.
        _with1.ValueMember = "supplier_id"
        ' SelectedIndex 0 selects the first row of the name-sorted table, and that row becomes the
        ' starting selection the search reads.
        _with1.SelectedIndex = 0
        _with1 = Nothing

        ' A new command is created here. The lists after this one reuse it and change only its
        ' CommandText.
        _MysqlCommand = New MySqlCommand
        ' The customer list offers only customers with type 1 orders added within the last month,
        ' one row per customer name. No row is preselected here, so the search starts with no
        ' customer filter.
        _MysqlCommand.CommandText = "SELECT 0 AS 'customer_id', '--Todos--' AS 'customer_name' UNION SELECT customer_id,customer_name FROM v_getSaleOrderHeaderList WHERE 1=1 AND (sale_order_type_id = 1) AND (date_add>=CURDATE() + INTERVAL '-1' MONTH) GROUP BY customer_name ORDER BY 2;"
        Dim ds_channel_list As DataSet = _GetDataSet(_MysqlCommand, "ds_channel_list")
        ' The search reads customer_id from each selected row of this list. An empty selection
        ' gives empty id text, which the length check in the search skips.
        Dim _with2 = CustomerIdLB
        _with2.DataSource = ds_channel_list.Tables(0)
        _with2.DisplayMember = "customer_name"
        _with2.ValueMember = "customer_id"
        _with2 = Nothing

        ' The command from the customer list is reused. It has no parameters, so replacing its
        ' CommandText is enough.
        _MysqlCommand.CommandText = "SELECT 0 AS 'sale_order_status_id', '--Todos--' AS 'status_name' UNION SELECT sale_order_status_id,status_name FROM sale_order_status ORDER BY 2;"
        Dim ds_status_list As DataSet = _GetDataSet(_MysqlCommand, "ds_status_list")
        Dim _with3 = StatusIdLB
        _with3.DataSource = ds_status_list.Tables(0)
        _with3.DisplayMember = "status_name"
        _with3.ValueMember = "sale_order_status_id"
        _with3.SelectedIndex = 0
        _with3 = Nothing

        _MysqlCommand.CommandText = "SELECT '--Todos--' AS 'status_name' UNION SELECT status_name FROM sale_mkp_status ORDER BY 1;"
        Dim ds_channel_status_list As DataSet = _GetDataSet(_MysqlCommand, "ds_status_list")
        Dim _with4 = ChannelStatusLB
        _with4.DataSource = ds_channel_status_list.Tables(0)
        _with4.DisplayMember = "status_name"
        ' The value is the name as well, and the search reads the same status_name field from each
        ' selected item.
        _with4.ValueMember = "status_name"
        _with4.SelectedIndex = 0
        _with4 = Nothing

        ' Order types are sorted by name. The search converts the selected value to Integer and
        ' adds a type filter only when it is not 0, so the placeholder must keep id 0.
        _MysqlCommand.CommandText = "SELECT 0 AS 'sale_order_type_id', '--Todos--' AS 'order_sale_name' UNION SELECT sale_order_type_id,order_sale_name FROM sale_order_type ORDER BY 2;"
        Dim ds_sale_order_type_list As DataSet = _GetDataSet(_MysqlCommand, "ds_sale_order_type_list")
        Dim _with5 = OrderTypeCB
        _with5.DataSource = ds_sale_order_type_list.Tables(0)
        _with5.DisplayMember = "order_sale_name"
        _with5.ValueMember = "sale_order_type_id"
        _with5.SelectedIndex = 0
        _with5 = Nothing


        ' AddDays(0) leaves the current date and time unchanged. Only the date part reaches the
        ' query, because the search formats it as yyyy-MM-dd.
        DateTimePicker1.Value = DateTime.Now.AddDays(0)
        ' With the date filter on, the upper bound is a date only. Defaulting it to tomorrow keeps
        ' today's rows inside the range.
        DateTimePicker2.Value = DateTime.Now.AddDays(1)


    End Sub

    ''' <summary>
    ''' The button only calls the search method, so the same search can also be run from code after
    ''' a bulk action.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        _SearchWarehouseDeliveryOrderList()
    End Sub

    ''' <summary>
    ''' Runs the whole search. It turns the filter controls into text and parameters, appends one
    ''' AND clause per active filter to a fixed query, runs it, then rebuilds the 49 grid columns
    ''' and binds the result. The order of steps matters: the grid is cleared before the query is
    ''' built, columns get their DataPropertyName before the table is bound, and totals are computed
    ''' only after binding, since _getTotals reads grid cells. Button2 also calls this method to
    ''' reload after a status refresh.
    ''' </summary>
    Public Sub _SearchWarehouseDeliveryOrderList()
        ' The picker's displayed text is parsed back to a DateTime. The next line keeps only its
        ' date part as zero-padded yyyy-MM-dd text, which is the form both the range check and the
        ' SQL below expect.
        Dim _datefrom As DateTime = Convert.ToDateTime(DateTimePicker1.Text)

        Dim _date_from As String = String.Format("{0:yyyy-MM-dd}", _datefrom)

        Dim _dateto As DateTime = Convert.ToDateTime(DateTimePicker2.Text)

        Dim _date_to As String = String.Format("{0:yyyy-MM-dd}", _dateto)

        Dim _customer_id_list As String
        Dim _suppplier_id_list As String

        Dim _status_id_list As String
        Dim _channel_status_list As String
        Dim _sale_order_type_id As Integer
        Dim _search_text As String


        ' SelectedItems holds the rows picked in the multi-select list. Each item is indexed by
        ' field name to read its value.
        Dim _listCustomer As Telerik.WinControls.Data.IReadOnlyCollection(Of RadListDataItem)
        _listCustomer = CustomerIdLB.SelectedItems
        _customer_id_list = ""
        ' Each id is followed by a comma and the last one is trimmed, so ids 3, 5 and 7 give
        ' "3,5,7". Selecting only the first list row gives "0", which the filter below treats as
        ' no customer filter.
        _customer_id_list = _listCustomer.Aggregate(_customer_id_list, Function(current, SelectItems) current + (SelectItems("customer_id") & ","))
        ' The length check guards Substring. With nothing selected the text stays empty and
        ' Substring would be asked for length -1. Empty text also means no customer filter later.
        If _customer_id_list.Length > 0 Then
            _customer_id_list = _customer_id_list.Substring(0, _customer_id_list.Length - 1)
        End If

        ' Follows the same pattern as the customer ids. The supplier list starts with its
        ' placeholder selected, so an untouched list gives "0" and adds no supplier filter.
        Dim _listSupplier As Telerik.WinControls.Data.IReadOnlyCollection(Of RadListDataItem)
        _listSupplier = SupplierIdLB.SelectedItems
        _suppplier_id_list = ""
        ' Each selected supplier_id is followed by a comma. For example, ids 4 and 9 give "4,9,"
        ' before the last comma is trimmed.
        _suppplier_id_list = _listSupplier.Aggregate(_suppplier_id_list, Function(current, SelectItems) current + (SelectItems("supplier_id") & ","))
        If _suppplier_id_list.Length > 0 Then
            _suppplier_id_list = _suppplier_id_list.Substring(0, _suppplier_id_list.Length - 1)
        End If


        Dim _listStatus As Telerik.WinControls.Data.IReadOnlyCollection(Of RadListDataItem)
        _listStatus = StatusIdLB.SelectedItems
        _status_id_list = ""
        ' Status ids are joined with the same comma pattern. When only the preselected placeholder
        ' is chosen, the result is "0".
        _status_id_list = _listStatus.Aggregate(_status_id_list, Function(current, SelectItems) current + (SelectItems("sale_order_status_id") & ","))
        If _status_id_list.Length > 0 Then
            _status_id_list = _status_id_list.Substring(0, _status_id_list.Length - 1)
        End If

        Dim _listChannelStatus As Telerik.WinControls.Data.IReadOnlyCollection(Of RadListDataItem)
        _listChannelStatus = ChannelStatusLB.SelectedItems
        _channel_status_list = ""
        _channel_status_list = _listChannelStatus.Aggregate(_channel_status_list, Function(current, SelectItems) current + (SelectItems("status_name") & "','"))
        ' With nothing selected the text is empty and the trim is skipped. Any selected name makes
        ' the text at least three characters long, so removing two is always possible here.
        If _channel_status_list.Length > 1 Then
            _channel_status_list = _channel_status_list.Substring(0, _channel_status_list.Length - 2)
        End If

        ' This relies on a row being selected, which happens when the form loads. The value is
        ' converted to Integer when assigned.
        _sale_order_type_id = OrderTypeCB.SelectedValue.ToString
        ' The search box text is used exactly as typed. Its length decides below whether any text
        ' filter is added.
        _search_text = SearchTxt.Text

        ' A new command is built for each search, so parameters from an earlier search never carry
        ' over. Only the text filter adds parameters to it.
        Dim MysqlCommand As New MySqlCommand
        Dim ds_orderlist As DataSet
        ' Columns are cleared because every search adds all 49 columns again. Without this, they
        ' would pile up from one search to the next.
        DataGridView1.Columns.Clear()
        ' Unbinding after clearing leaves the grid empty while the query runs. It also stays empty
        ' if the search stops early or finds nothing.
        DataGridView1.DataSource = Nothing
        ' The message goes to a label on the MDI parent form. Each exit path below sets it back to
        ' "...".
        MDIParent1.MDIMessage_lbl.Text = "Ejecutando query..."
        ' When unit_price_tax_inc is 0.00, the query falls back to the tax-exclusive price for
        ' both the unit price and the line total. The inner join on carrier leaves out orders
        ' whose carrier_id has no carrier row. For two customer ids, the carrier name comes from
        ' shipment_provider instead. Each date_* column is the newest tracking date for one status
        ' id. The w and z joins can add a row per matching move or purchase line, and DISTINCT
        ' only merges rows that are identical in every column. The query ends with WHERE 1=1 so
        ' each filter below can be appended as " AND ...".
        MysqlCommand.CommandText = "SELECT distinct " & vbCrLf &
            "	`sod`.`sale_order_detail_id` AS `sale_order_detail_id`," & vbCrLf &
            "	`sod`.`sale_order_id` AS `sale_order_id`," & vbCrLf &
            "	`sod`.`quantity` AS `quantity`," & vbCrLf &
            "	  CASE " & vbCrLf &
            "    WHEN `sod`.`unit_price_tax_inc` = 0.00 " & vbCrLf &
            "    THEN `sod`.`unit_price_tax_exc`" & vbCrLf &
            "    ELSE `sod`.`unit_price_tax_inc`" & vbCrLf &
            "END AS `unit_price_tax_inc`," & vbCrLf &
            "	`sod`.`unit_price_tax_exc` AS `unit_price_tax_exc`," & vbCrLf &
            "  CASE " & vbCrLf &
            "    WHEN `sod`.`unit_price_tax_inc` = 0.00 " & vbCrLf &
            "    THEN (`sod`.`unit_price_tax_exc` * `sod`.`quantity`)" & vbCrLf &
            "    ELSE (`sod`.`unit_price_tax_inc` * `sod`.`quantity`)" & vbCrLf &
            "END AS `total_price_tax_inc`," & vbCrLf &
            "	`sod`.`date_add` AS `date_add`," & vbCrLf &
            "	`sod`.`product_id` AS `product_id`," & vbCrLf &
            "	`p`.`supplier_id` AS `supplier_id`," & vbCrLf &
            "	`p`.`category_id` AS `category_id`," & vbCrLf &
            "	REPLACE ( `p`.`product_name`, '\r\n', '' ) AS `product_name`," & vbCrLf &
            "	`p`.`reference` AS `reference`," & vbCrLf &
            "    p.category_id," & vbCrLf &
            "	/*`p`.`cost_tax_inc` AS `cost_tax_inc`," & vbCrLf &
            "	`p`.`cost_tax_exc` AS `cost_tax_exc`,*/" & vbCrLf &
            "	z.c1," & vbCrLf &
            "	z.c2," & vbCrLf &
            "	z.c3," & vbCrLf &
            "	z.c4," & vbCrLf &
            "	z.c5," & vbCrLf &
            "	z.c6," & vbCrLf &
            "	z.c7," & vbCrLf &
            "	z.c8," & vbCrLf &
            "	z.c9," & vbCrLf &
            "	z.c10," & vbCrLf &
            "	z.exchange_type," & vbCrLf &
            "    z.zoho_quote_id," & vbCrLf &
            "	z.zoho_quote_number," & vbCrLf &
            "	z.purchase_order_id," & vbCrLf &
            "	`p`.`codebar` AS `codebar`," & vbCrLf &
            "	`p`.`seller_sku` AS `seller_sku`," & vbCrLf &
            "	`p`.`is_kit` AS `is_kit`," & vbCrLf &
            "	`s`.`supplier_name` AS `supplier_name`," & vbCrLf &
            "	`s`.`supplier_fiscal_name` AS `supplier_fiscal_name`," & vbCrLf &
            "	`s`.`supplier_address1` AS `supplier_address1`," & vbCrLf &
            "	`s`.`supplier_address2` AS `supplier_address2`," & vbCrLf &
            "	`s`.`supplier_address3` AS `supplier_address3`," & vbCrLf &
            "	`s`.`supplier_zipcode` AS `supplier_zipcode`," & vbCrLf &
            "	`s`.`supplier_phone` AS `supplier_phone`," & vbCrLf &
            "	`s`.`supplier_tax_id` AS `supplier_tax_id`," & vbCrLf &
            "	`s`.`contact_name` AS `contact_name`," & vbCrLf &
            "	`s`.`contact_email` AS `contact_email`," & vbCrLf &
            "	`soh`.`customer_id` AS `customer_id`," & vbCrLf &
            "	`soh`.`user_id` AS `user_id`," & vbCrLf &
            "	`soh`.`channel_id` AS `channel_id`," & vbCrLf &
            "	`soh`.`sale_order_type_id` AS `sale_order_type_id`," & vbCrLf &
            "	`sot`.`order_sale_name` AS `sale_order_type_name`," & vbCrLf &
            "	`sod`.`sale_order_status_id` AS `sale_order_status_id`," & vbCrLf &
            "	`sos`.`status_name` AS `status_name`," & vbCrLf &
            "	`c`.`customer_name` AS `customer_name`," & vbCrLf &
            "	`u`.`user_name` AS `user_name`," & vbCrLf &
            "	`soh`.`carrier_id` AS `carrier_id`," & vbCrLf &
            "	`soh`.`shipping_recipient` AS `shipping_recipient`," & vbCrLf &
            "	`soh`.`shipping_address1` AS `shipping_address1`," & vbCrLf &
            "	`soh`.`shipping_address2` AS `shipping_address2`," & vbCrLf &
            "	`soh`.`shipping_city` AS `shipping_city`," & vbCrLf &
            "	`soh`.`shipping_zipcode` AS `shipping_zipcode`," & vbCrLf &
            "	`soh`.`shipping_phone` AS `shipping_phone`," & vbCrLf &
            "	`soh`.`shipping_cost` AS `shipping_cost`," & vbCrLf &
            "	`soh`.`comments` AS `comments`," & vbCrLf &
            "	`p`.`active` AS `active`," & vbCrLf &
            "	w.location_name as location_name," & vbCrLf &
            "	w.source_location_id as source_location_id," & vbCrLf &
            "	`soh`.`location_id_kit` AS `location_id_kit`," & vbCrLf &
            "	`sod`.`quantity_shipped` AS `quantity_shipped`," & vbCrLf &
            "	`sod`.`combination` AS `combination`," & vbCrLf &
            "	`soh`.`reference_order_number` AS `reference_order_number`," & vbCrLf &
            "	`soh`.`count_items` AS `count_items`," & vbCrLf &
            "	`soh`.`shipping_id_number` AS `shipping_id_number`," & vbCrLf &
            "	`soh`.`mediation_status` AS `mediation_status`," & vbCrLf &
            "	/*`p`.`unit_cost_tax_exc_last_rec` AS `unit_cost_tax_exc_last_rec`,*/" & vbCrLf &
            "	`soh`.`canceled_comments` AS `canceled_comments`," & vbCrLf &
            "	`soh`.`multiguia_flag` AS `multiguia_flag`," & vbCrLf &
            "	`soh`.`carrier_shipping_status` AS `carrier_shipping_status`," & vbCrLf &
            "	(" & vbCrLf &
            "	CASE" & vbCrLf &
            "			" & vbCrLf &
            "			WHEN ( `soh`.`customer_id` = 23 ) THEN" & vbCrLf &
            "			`soh`.`shipment_provider` " & vbCrLf &
            "			WHEN ( `soh`.`customer_id` = 27 ) THEN" & vbCrLf &
            "			`soh`.`shipment_provider` ELSE `carrier`.`carrier_name` " & vbCrLf &
            "		END " & vbCrLf &
            "		) AS `carrier_name`," & vbCrLf &
            "		`soh`.`shipping_status` AS `ml_shipping_status`," & vbCrLf &
            "		(" & vbCrLf &
            "		IF" & vbCrLf &
            "		( isnull( `soh`.`tracking_number` ), 'NA', `soh`.`tracking_number` )) AS `tracking_number`," & vbCrLf &
            "        (" & vbCrLf &
            "		SELECT" & vbCrLf &
            "			xt.date_created " & vbCrLf &
            "		FROM" & vbCrLf &
            "			sale_order_tracking AS xt " & vbCrLf &
            "		WHERE" & vbCrLf &
            "			xt.sale_order_id = soh.sale_order_id " & vbCrLf &
            "			AND xt.sale_order_status_id = 6" & vbCrLf &
            "		ORDER BY" & vbCrLf &
            "			xt.date_created DESC " & vbCrLf &
            "			LIMIT 1 " & vbCrLf &
            "		) AS date_assigned," & vbCrLf &
            "		(" & vbCrLf &
            "		SELECT" & vbCrLf &
            "			xt.date_created " & vbCrLf &
            "		FROM" & vbCrLf &
            "			sale_order_tracking AS xt " & vbCrLf &
            "		WHERE" & vbCrLf &
            "			xt.sale_order_id = soh.sale_order_id " & vbCrLf &
            "			AND xt.sale_order_status_id = 7 " & vbCrLf &
            "		ORDER BY" & vbCrLf &
            "			xt.date_created DESC " & vbCrLf &
            "			LIMIT 1 " & vbCrLf &
            "		) AS date_printed," & vbCrLf &
            "		(" & vbCrLf &
            "		SELECT" & vbCrLf &
            "			xt.date_created " & vbCrLf &
            "		FROM" & vbCrLf &
            "			sale_order_tracking AS xt " & vbCrLf &
            "		WHERE" & vbCrLf &
            "			xt.sale_order_id = soh.sale_order_id " & vbCrLf &
            "			AND xt.sale_order_status_id = 2 " & vbCrLf &
            "		ORDER BY" & vbCrLf &
            "			xt.date_created DESC " & vbCrLf &
            "			LIMIT 1 " & vbCrLf &
            "		) AS date_packed," & vbCrLf &
            "		(" & vbCrLf &
            "		SELECT" & vbCrLf &
            "			xt.date_created " & vbCrLf &
            "		FROM" & vbCrLf &
            "			sale_order_tracking AS xt " & vbCrLf &
            "		WHERE" & vbCrLf &
            "			xt.sale_order_id = soh.sale_order_id " & vbCrLf &
            "			AND xt.sale_order_status_id = 11 " & vbCrLf &
            "		ORDER BY" & vbCrLf &
            "			xt.date_created DESC " & vbCrLf &
            "			LIMIT 1 " & vbCrLf &
            "		) AS date_shipped, " & vbCrLf &
            "        `sod`.`item_id` AS `item_id`" & vbCrLf &
            "" & vbCrLf &
            "	FROM" & vbCrLf &
            "		((((((((((" & vbCrLf &
            "												`sale_order_detail` `sod`" & vbCrLf &
            "												JOIN `product` `p` ON `sod`.`product_id` = `p`.`product_id` " & vbCrLf &
            "												)" & vbCrLf &
            "											JOIN `supplier` `s` ON `p`.`supplier_id` = `s`.`supplier_id` " & vbCrLf &
            "											)" & vbCrLf &
            "										JOIN `sale_order_header` `soh` ON `sod`.`sale_order_id` = `soh`.`sale_order_id` " & vbCrLf &
            "										)" & vbCrLf &
            "									JOIN `sale_order_status` `sos` ON `sod`.`sale_order_status_id` = `sos`.`sale_order_status_id` " & vbCrLf &
            "									)" & vbCrLf &
            "								JOIN `customer` `c` ON `soh`.`customer_id` = `c`.`customer_id` " & vbCrLf &
            "								)" & vbCrLf &
            "							JOIN `user` `u` ON `soh`.`user_id` = `u`.`user_id` " & vbCrLf &
            "							)" & vbCrLf &
            "						JOIN `carrier` ON `carrier`.`carrier_id` = `soh`.`carrier_id` " & vbCrLf &
            "						)" & vbCrLf &
            "					LEFT JOIN (SELECT" & vbCrLf &
            "												a.id," & vbCrLf &
            "												b.location_name," & vbCrLf &
            "												a.product_id," & vbCrLf &
            "												a.source_location_id," & vbCrLf &
            "												a.move_type_id," & vbCrLf &
            "												a.source," & vbCrLf &
            "												a.quantity " & vbCrLf &
            "											FROM" & vbCrLf &
            "												stock_move AS a" & vbCrLf &
            "												INNER JOIN location AS b ON a.source_location_id = b.location_id " & vbCrLf &
            "											WHERE" & vbCrLf &
            "												a.move_type_id = 3) as `w` ON (sod.sale_order_id = w.source)" & vbCrLf &
            "					)" & vbCrLf &
            "				LEFT JOIN `sale_order_type` `sot` ON `sot`.`sale_order_type_id` = `soh`.`sale_order_type_id` " & vbCrLf &
            "				)" & vbCrLf &
            "			LEFT JOIN (SELECT" & vbCrLf &
            "									distinct (a.purchase_order_id)," & vbCrLf &
            "									a.reference," & vbCrLf &
            "									b.product_id," & vbCrLf &
            "									b.c1," & vbCrLf &
            "									b.c2," & vbCrLf &
            "									b.c3," & vbCrLf &
            "									b.c4," & vbCrLf &
            "									b.c5," & vbCrLf &
            "									b.c6," & vbCrLf &
            "                                    b.c7," & vbCrLf &
            "                                    b.c8," & vbCrLf &
            "                                    b.c9," & vbCrLf &
            "                                    b.c10," & vbCrLf &
            "                                    b.exchange_type," & vbCrLf &
            "									b.purchase_order_status_id," & vbCrLf &
            "                                    b.zoho_quote_id," & vbCrLf &
            "									b.zoho_quote_number" & vbCrLf &
            "								FROM" & vbCrLf &
            "									purchase_order_header AS a" & vbCrLf &
            "									INNER JOIN purchase_order_detail AS b ON a.purchase_order_id = b.purchase_order_id " & vbCrLf &
            "								WHERE" & vbCrLf &
            "									b.purchase_order_status_id IN (2,3)" & vbCrLf &
            "								GROUP BY b.purchase_order_id, b.product_id) as z on (w.location_name = z.reference and sod.product_id = z.product_id)" & vbCrLf &
            "		) " & vbCrLf &
            "	WHERE 1=1 "
        ' Text of three characters or fewer adds no text filter. Longer text is split on commas
        ' for exact matches on order id, flag and channel order number. The whole text, commas
        ' included, is used for the LIKE matches. For example, "123,456" gives IN
        ' (@search0,@search1) and LIKE '%123,456%'.
        If Len(_search_text) > 3 Then
            ' The pieces are not trimmed. For example, "123, 456" gives "123" and " 456", with a
            ' leading space, as separate values.
            Dim searchValues As String() = _search_text.Split(","c)
            ' This text collects the parameter names, not the values. The values stay in
            ' parameters while the IN lists are built as text.
            Dim searhtextreplace As String = ""
            For index As Integer = 0 To searchValues.Length - 1
                ' Parameter names follow each piece's position (@search0, @search1 and so on), and
                ' the same set is reused in all three IN lists.
                MysqlCommand.Parameters.AddWithValue("@search" & index, searchValues(index))
                ' A comma is placed before every name except the first. For example, three pieces
                ' give "@search0,@search1,@search2".
                searhtextreplace += If(index > 0, ",", "") & "@search" & index
            Next
            ' The percent signs go into the value, not into the SQL, so the LIKE matches the typed
            ' text anywhere inside the column.
            MysqlCommand.Parameters.AddWithValue("@search_like", "%" & _search_text & "%")
            ' The OR terms are wrapped in parentheses so the text match stays one condition.
            ' Without them, the AND filters appended later would bind only to the last OR term.
            MysqlCommand.CommandText += " AND (sod.sale_order_id in (" + searhtextreplace + ") OR sod.flag in (" + searhtextreplace + ") OR soh.reference_order_number in (" + searhtextreplace + ") OR p.seller_sku like @search_like OR p.product_name like @search_like OR soh.tracking_number like @search_like)"
        End If
        ' By this point the grid has already been cleared and the status text set. Leaving on a
        ' reversed range therefore shows an empty grid.
        If chb_FilterByDate.Checked Then
            ' Both values are yyyy-MM-dd strings, so comparing them as text gives the same order
            ' as comparing the dates. For example, "2024-03-09" < "2024-03-10".
            If _date_from > _date_to Then
                ' Both pickers are reset to today, so a second search with the date filter still
                ' on uses a valid one-day range.
                DateTimePicker1.Value = Today
                DateTimePicker2.Value = Today
                ' The message box is modal, so the reset pickers are already on screen when the
                ' user closes it.
                RadMessageBox.Show("La fecha final debe ser posterior a la inicial.", "Fecha incorrecta", MessageBoxButtons.OK, RadMessageIcon.Error)
                MDIParent1.MDIMessage_lbl.Text = "..."
                ' Leaving here drops the partly built command. No query runs, and the result count
                ' in GroupBox2 keeps its old text.
                Exit Sub
            End If
        Else
            ' With the date filter off, both values become "0". That sends the query to the
            ' two-month default window instead of a date range.
            _date_from = "0"
            ' The "0" markers are checked again near the end, where they select the two-month
            ' window.
            _date_to = "0"
        End If
        ' A value of "0" means only the first list row was picked, so no customer filter is added.
        If Len(_customer_id_list) > 0 And _customer_id_list <> "0" Then
            ' The ids are numbers read from the list values, joined into the SQL as text. A
            ' placeholder picked together with real ids, such as "0,3", is not equal to "0", so
            ' the filter is added with that list as it stands.
            MysqlCommand.CommandText += " AND soh.customer_id in (" + _customer_id_list + ")"
        End If

        ' The supplier filter uses the product's supplier_id, not a field of the order header.
        If Len(_suppplier_id_list) > 0 And _suppplier_id_list <> "0" Then
            MysqlCommand.CommandText += " AND p.supplier_id in (" + _suppplier_id_list + ")"
        End If

        ' Status is filtered on the line, sod.sale_order_status_id. This filter can therefore show
        ' some lines of an order and hide others when their statuses differ.
        If Len(_status_id_list) > 0 And _status_id_list <> "0" Then
            MysqlCommand.CommandText += " AND sod.sale_order_status_id in (" + _status_id_list + ")"
        End If


        ' Only one order type can be chosen. The placeholder value 0 adds no condition.
        If _sale_order_type_id <> 0 Then
            MysqlCommand.CommandText += " AND soh.sale_order_type_id = " & _sale_order_type_id
        End If

        If Len(_channel_status_list) > 0 And _channel_status_list <> "0" Then
            ' Only a selection made of the first row alone matches this text. Any other selection,
            ' including that row plus others, adds the status filter.
            If _channel_status_list <> "--Todos--'" Then
                ' A line matches when either the header's shipping_substatus or its
                ' shipping_status is among the chosen names. Both columns are compared with the
                ' same quoted list.
                MysqlCommand.CommandText += " AND (soh.shipping_substatus IN ('" + _channel_status_list + ") OR `soh`.`shipping_status` in ('" + _channel_status_list + ") )  "
            End If
        End If

        ' Equal dates become a LIKE on the date text, which matches every row from that day.
        ' Different dates take every line from the start date up to the end of the end date.
        If _date_from <> "0" And _date_to <> "0" Then
            ' Both bounds are yyyy-MM-dd text, so equal text means the same day.
            If _date_from = _date_to Then
                ' LIKE compares date_add as text, so the pattern matches any value that contains
                ' that day's date text, whatever the time.
                MysqlCommand.CommandText += " AND sod.date_add like '%" + _date_from + "%'"
            Else
                ' The upper bound is exclusive and one day past the end date, so a line at any
                ' time on the end date is included. With the form's default dates, the range
                ' covers both today and tomorrow.
                MysqlCommand.CommandText += " AND sod.date_add >= '" + _date_from + "' AND sod.date_add < DATE_ADD('" + _date_to + "', INTERVAL 1 DAY)"
            End If

        Else
            ' With no date range, the query covers only the last two months.
            MysqlCommand.CommandText += " AND sod.date_add >= (DATE_SUB(CURDATE(), INTERVAL 2 MONTH))"
        End If

        ' This product id is always left out of the results.
        MysqlCommand.CommandText += " AND p.product_id <> 30100"
        ' Sorting by order id keeps the lines of each order next to each other, with the highest
        ' order ids first.
        MysqlCommand.CommandText += " ORDER BY sod.sale_order_id DESC"
        ' _GetDataSet runs the finished command. The first table of its result is what the grid
        ' binds to.
        ds_orderlist = _GetDataSet(MysqlCommand, "ds_orderlist")

        ' With no rows, the grid stays empty and the totals box keeps its previous value.
        Dim Rows As Integer = ds_orderlist.Tables(0).Rows.Count
        ' With no rows the grid has no columns at all, because they were cleared above and are
        ' rebuilt only in the Else branch.
        If Rows <= 0 Then
            GroupBox2.Text = "Resultado: 0"
            MDIParent1.MDIMessage_lbl.Text = "..."
            ' MsgBox is modal, so the status text has already been reset when the message appears.
            MsgBox("Sin resultados en la busqueda", MsgBoxStyle.Critical, "Sin resultados")
        Else
            ' This counts result lines, not orders. For example, one order with three lines counts
            ' as three.
            GroupBox2.Text = "Resultado: " & Rows & " registros"
            ' With AutoGenerateColumns off, only the columns mapped below are shown. Query fields
            ' with no DataPropertyName mapped here never appear in the grid.
            DataGridView1.AutoGenerateColumns = False
            ' This creates 48 unbound columns. The checkbox inserted at index 0 pushes them to
            ' 1..48, so the grid has 49 columns and every index set below is one past its position
            ' in this call.
            DataGridView1.ColumnCount = 48
            ' The checkbox column has no DataPropertyName, so ticks live only in the grid. They
            ' are lost whenever the search rebuilds the columns.
            Dim checkboxColumn As New DataGridViewCheckBoxColumn() With {
                .HeaderText = "",
                .Width = 25,
                .Name = "chk"
            }
            ' Inserting at index 0 shifts the 48 unbound columns to indexes 1 to 48, which is why
            ' the first column configured below is index 1.
            DataGridView1.Columns.Insert(0, checkboxColumn)
            ' Each column gets a Name, which the handlers use to find cells, and a
            ' DataPropertyName, which ties it to the query field of the same name.
            DataGridView1.Columns(1).Name = "count_items"
            DataGridView1.Columns(1).HeaderText = "#Items"
            DataGridView1.Columns(1).DataPropertyName = "count_items"
            DataGridView1.Columns(1).Width = 10
            ' The data columns are read-only while chk is not, so a user click can only change a
            ' row's tick.
            DataGridView1.Columns(1).ReadOnly = True
            DataGridView1.Columns(1).Visible = True

            ' The double-click handler compares e.ColumnIndex with 2 to open the line detail.
            ' Moving sale_order_id to another index needs the same change there.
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

            DataGridView1.Columns(4).Name = "ml_shipping_status"
            DataGridView1.Columns(4).HeaderText = "EstatusCanal"
            DataGridView1.Columns(4).DataPropertyName = "ml_shipping_status"
            DataGridView1.Columns(4).ReadOnly = True
            DataGridView1.Columns(4).Width = 50

            DataGridView1.Columns(5).Name = "reference_order_number"
            DataGridView1.Columns(5).HeaderText = "OrdenCanal"
            DataGridView1.Columns(5).DataPropertyName = "reference_order_number"
            DataGridView1.Columns(5).Width = 70
            DataGridView1.Columns(5).ReadOnly = True

            ' Index 6 is the product column, and a double-click on it opens the product form.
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
            ' AutoSizeMode None with Resizable True lets the user widen the name column by hand
            ' without the grid resizing it again.
            DataGridView1.Columns(8).Resizable = DataGridViewTriState.True

            DataGridView1.Columns(9).Name = "supplier_name"
            DataGridView1.Columns(9).HeaderText = "Proveedor"
            DataGridView1.Columns(9).DataPropertyName = "supplier_name"
            DataGridView1.Columns(9).ReadOnly = True
            DataGridView1.Columns(9).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            DataGridView1.Columns(9).Resizable = DataGridViewTriState.True

            ' A double-click on index 10 opens the stock form for the row's product.
            DataGridView1.Columns(10).Name = "quantity"
            DataGridView1.Columns(10).HeaderText = "Cant"
            DataGridView1.Columns(10).DataPropertyName = "quantity"
            DataGridView1.Columns(10).Width = 30
            DataGridView1.Columns(10).ReadOnly = True

            ' A double-click on index 11 opens the purchase order. Its id is read from the bound
            ' row, not from a grid cell.
            DataGridView1.Columns(11).Name = "user_name"
            DataGridView1.Columns(11).HeaderText = "Usuario"
            DataGridView1.Columns(11).DataPropertyName = "user_name"
            DataGridView1.Columns(11).Width = 70
            DataGridView1.Columns(11).ReadOnly = True

            ' Creation dates are exported through their ToString text, so their layout in the file
            ' follows the current culture.
            DataGridView1.Columns(12).Name = "date_add"
            DataGridView1.Columns(12).HeaderText = "FechaCreacion"
            DataGridView1.Columns(12).DataPropertyName = "date_add"
            DataGridView1.Columns(12).Width = 70
            DataGridView1.Columns(12).ReadOnly = True

            DataGridView1.Columns(13).Name = "customer_name"
            DataGridView1.Columns(13).HeaderText = "Cliente"
            DataGridView1.Columns(13).DataPropertyName = "customer_name"
            DataGridView1.Columns(13).Width = 70
            DataGridView1.Columns(13).ReadOnly = True

            ' carrier_name is the query's computed value, taken from shipment_provider for two
            ' customer ids. The status refresh passes this text to the carrier services.
            DataGridView1.Columns(14).Name = "carrier_name"
            DataGridView1.Columns(14).HeaderText = "Paqueteria"
            DataGridView1.Columns(14).DataPropertyName = "carrier_name"
            DataGridView1.Columns(14).Width = 70
            DataGridView1.Columns(14).ReadOnly = True

            ' The query turns a null tracking number into 'NA', so this cell is never null in
            ' results of this query.
            DataGridView1.Columns(15).Name = "tracking_number"
            DataGridView1.Columns(15).HeaderText = "TrackingNumber"
            DataGridView1.Columns(15).DataPropertyName = "tracking_number"
            DataGridView1.Columns(15).Width = 70
            DataGridView1.Columns(15).ReadOnly = True

            DataGridView1.Columns(16).Name = "carrier_shipping_status"
            DataGridView1.Columns(16).HeaderText = "EstatusPaqueteria"
            DataGridView1.Columns(16).DataPropertyName = "carrier_shipping_status"
            DataGridView1.Columns(16).Width = 70
            DataGridView1.Columns(16).ReadOnly = True

            DataGridView1.Columns(17).Name = "sale_order_detail_id"
            DataGridView1.Columns(17).HeaderText = "Linea"
            DataGridView1.Columns(17).DataPropertyName = "sale_order_detail_id"
            DataGridView1.Columns(17).Width = 70
            DataGridView1.Columns(17).ReadOnly = True
            ' Hidden columns stay in the grid, so handlers can still read the line id by name. The
            ' export skips them.
            DataGridView1.Columns(17).Visible = False

            DataGridView1.Columns(18).Name = "location_name"
            DataGridView1.Columns(18).HeaderText = "Ubicacion"
            DataGridView1.Columns(18).DataPropertyName = "location_name"
            DataGridView1.Columns(18).Width = 70
            DataGridView1.Columns(18).ReadOnly = True

            DataGridView1.Columns(19).Name = "source_location_id"
            DataGridView1.Columns(19).HeaderText = "source_location_id"
            DataGridView1.Columns(19).DataPropertyName = "source_location_id"
            DataGridView1.Columns(19).Width = 70
            DataGridView1.Columns(19).ReadOnly = True
            DataGridView1.Columns(19).Visible = False

            DataGridView1.Columns(20).Name = "customer_id"
            DataGridView1.Columns(20).HeaderText = "CustomerId"
            DataGridView1.Columns(20).DataPropertyName = "customer_id"
            DataGridView1.Columns(20).Width = 10
            DataGridView1.Columns(20).ReadOnly = True
            ' customer_id is hidden, yet the double-click handler and the status refresh both read
            ' it.
            DataGridView1.Columns(20).Visible = False

            DataGridView1.Columns(21).Name = "shipping_id_number"
            DataGridView1.Columns(21).HeaderText = "CartNo."
            DataGridView1.Columns(21).DataPropertyName = "shipping_id_number"
            DataGridView1.Columns(21).Width = 10
            DataGridView1.Columns(21).ReadOnly = True
            DataGridView1.Columns(21).Visible = True

            ' c1 is shown in the grid. It is also read by the double-click handler and by the sync
            ' action, which converts it to Decimal.
            DataGridView1.Columns(22).Name = "c1"
            DataGridView1.Columns(22).HeaderText = "c1"
            DataGridView1.Columns(22).DataPropertyName = "c1"
            DataGridView1.Columns(22).Width = 10
            DataGridView1.Columns(22).ReadOnly = True
            DataGridView1.Columns(22).Visible = True

            DataGridView1.Columns(23).Name = "c2"
            DataGridView1.Columns(23).HeaderText = "c2"
            DataGridView1.Columns(23).DataPropertyName = "c2"
            DataGridView1.Columns(23).Width = 10
            DataGridView1.Columns(23).ReadOnly = True
            DataGridView1.Columns(23).Visible = True

            DataGridView1.Columns(24).Name = "c3"
            DataGridView1.Columns(24).HeaderText = "c3"
            DataGridView1.Columns(24).DataPropertyName = "c3"
            DataGridView1.Columns(24).Width = 10
            DataGridView1.Columns(24).ReadOnly = True
            DataGridView1.Columns(24).Visible = True

            DataGridView1.Columns(25).Name = "exchange_type"
            DataGridView1.Columns(25).HeaderText = "TC"
            DataGridView1.Columns(25).DataPropertyName = "exchange_type"
            DataGridView1.Columns(25).Width = 10
            DataGridView1.Columns(25).ReadOnly = True
            DataGridView1.Columns(25).Visible = True

            DataGridView1.Columns(26).Name = "c5"
            DataGridView1.Columns(26).HeaderText = "C5"
            DataGridView1.Columns(26).DataPropertyName = "c5"
            DataGridView1.Columns(26).Width = 10
            DataGridView1.Columns(26).ReadOnly = True
            ' c5 and c6 are bound but hidden, so they appear neither on screen nor in the export.
            DataGridView1.Columns(26).Visible = False

            DataGridView1.Columns(27).Name = "c6"
            DataGridView1.Columns(27).HeaderText = "C6"
            DataGridView1.Columns(27).DataPropertyName = "c6"
            DataGridView1.Columns(27).Width = 10
            DataGridView1.Columns(27).ReadOnly = True
            DataGridView1.Columns(27).Visible = False

            ' is_kit drives both the shading in CellFormatting and whether the detail form keeps
            ' its kit tab.
            DataGridView1.Columns(28).Name = "is_kit"
            DataGridView1.Columns(28).HeaderText = "Kit"
            DataGridView1.Columns(28).DataPropertyName = "is_kit"
            DataGridView1.Columns(28).Width = 10
            DataGridView1.Columns(28).ReadOnly = True
            DataGridView1.Columns(28).Visible = True

            ' The status id is hidden, and the double-click handler copies it into the detail
            ' form.
            DataGridView1.Columns(29).Name = "sale_order_status_id"
            DataGridView1.Columns(29).HeaderText = "sale_order_status_id"
            DataGridView1.Columns(29).DataPropertyName = "sale_order_status_id"
            DataGridView1.Columns(29).Width = 10
            DataGridView1.Columns(29).ReadOnly = True
            DataGridView1.Columns(29).Visible = False

            DataGridView1.Columns(30).Name = "supplier_id"
            DataGridView1.Columns(30).HeaderText = "supplier_id"
            DataGridView1.Columns(30).DataPropertyName = "supplier_id"
            DataGridView1.Columns(30).Width = 10
            DataGridView1.Columns(30).ReadOnly = True
            DataGridView1.Columns(30).Visible = False

            DataGridView1.Columns(31).Name = "sale_order_type_name"
            DataGridView1.Columns(31).HeaderText = "TipoVenta"
            DataGridView1.Columns(31).DataPropertyName = "sale_order_type_name"
            DataGridView1.Columns(31).Width = 10
            DataGridView1.Columns(31).ReadOnly = True
            DataGridView1.Columns(31).Visible = True

            ' The display format of this column is set by name after all columns are configured,
            ' together with the total column.
            DataGridView1.Columns(32).Name = "unit_price_tax_inc"
            DataGridView1.Columns(32).HeaderText = "PVPUnitario"
            DataGridView1.Columns(32).DataPropertyName = "unit_price_tax_inc"
            DataGridView1.Columns(32).Width = 10
            DataGridView1.Columns(32).ReadOnly = True
            DataGridView1.Columns(32).Visible = True

            ' total_price_tax_inc is the column _getTotals sums, so renaming it would also break
            ' the total.
            DataGridView1.Columns(33).Name = "total_price_tax_inc"
            DataGridView1.Columns(33).HeaderText = "PVPTotal"
            DataGridView1.Columns(33).DataPropertyName = "total_price_tax_inc"
            DataGridView1.Columns(33).Width = 10
            DataGridView1.Columns(33).ReadOnly = True
            DataGridView1.Columns(33).Visible = True

            DataGridView1.Columns(34).Name = "canceled_comments"
            DataGridView1.Columns(34).HeaderText = "RazonCancelacion"
            DataGridView1.Columns(34).DataPropertyName = "canceled_comments"
            DataGridView1.Columns(34).Width = 10
            DataGridView1.Columns(34).ReadOnly = True
            DataGridView1.Columns(34).Visible = True

            DataGridView1.Columns(35).Name = "category_id"
            DataGridView1.Columns(35).HeaderText = "SATCat"
            DataGridView1.Columns(35).DataPropertyName = "category_id"
            DataGridView1.Columns(35).Width = 10
            DataGridView1.Columns(35).ReadOnly = True
            DataGridView1.Columns(35).Visible = True

            ' CellFormatting reads mediation_status to color the sale_order_id cell. The column is
            ' visible, so it is also exported.
            DataGridView1.Columns(36).Name = "mediation_status"
            DataGridView1.Columns(36).HeaderText = "mediation_status"
            DataGridView1.Columns(36).DataPropertyName = "mediation_status"
            DataGridView1.Columns(36).Width = 10
            DataGridView1.Columns(36).ReadOnly = True
            DataGridView1.Columns(36).Visible = True

            ' Each tracking date is null when the order has no tracking row for that status. It
            ' then shows as an empty cell and is exported as "NA".
            DataGridView1.Columns(37).Name = "date_assigned"
            DataGridView1.Columns(37).HeaderText = "FechaAsignacion"
            DataGridView1.Columns(37).DataPropertyName = "date_assigned"
            DataGridView1.Columns(37).Width = 70
            DataGridView1.Columns(37).ReadOnly = True

            DataGridView1.Columns(38).Name = "date_packed"
            DataGridView1.Columns(38).HeaderText = "FechaEmpaque"
            DataGridView1.Columns(38).DataPropertyName = "date_packed"
            DataGridView1.Columns(38).Width = 70
            DataGridView1.Columns(38).ReadOnly = True

            DataGridView1.Columns(39).Name = "date_shipped"
            DataGridView1.Columns(39).HeaderText = "FechaEmbarque"
            DataGridView1.Columns(39).DataPropertyName = "date_shipped"
            DataGridView1.Columns(39).Width = 70
            DataGridView1.Columns(39).ReadOnly = True

            DataGridView1.Columns(40).Name = "shipping_recipient"
            DataGridView1.Columns(40).HeaderText = "Destinatario"
            DataGridView1.Columns(40).DataPropertyName = "shipping_recipient"
            DataGridView1.Columns(40).Width = 70
            DataGridView1.Columns(40).ReadOnly = True

            DataGridView1.Columns(41).Name = "shipping_address1"
            DataGridView1.Columns(41).HeaderText = "Direccion1"
            DataGridView1.Columns(41).DataPropertyName = "shipping_address1"
            DataGridView1.Columns(41).Width = 70
            DataGridView1.Columns(41).ReadOnly = True

            DataGridView1.Columns(42).Name = "shipping_address2"
            DataGridView1.Columns(42).HeaderText = "Direccion2"
            DataGridView1.Columns(42).DataPropertyName = "shipping_address2"
            DataGridView1.Columns(42).Width = 70
            DataGridView1.Columns(42).ReadOnly = True

            DataGridView1.Columns(43).Name = "shipping_city"
            DataGridView1.Columns(43).HeaderText = "Ciudad"
            DataGridView1.Columns(43).DataPropertyName = "shipping_city"
            DataGridView1.Columns(43).Width = 70
            DataGridView1.Columns(43).ReadOnly = True

            DataGridView1.Columns(44).Name = "shipping_zipcode"
            DataGridView1.Columns(44).HeaderText = "CodigoPostal"
            DataGridView1.Columns(44).DataPropertyName = "shipping_zipcode"
            DataGridView1.Columns(44).Width = 70
            DataGridView1.Columns(44).ReadOnly = True

            DataGridView1.Columns(45).Name = "shipping_phone"
            DataGridView1.Columns(45).HeaderText = "Telefono"
            DataGridView1.Columns(45).DataPropertyName = "shipping_phone"
            DataGridView1.Columns(45).Width = 70
            DataGridView1.Columns(45).ReadOnly = True

            ' The sync action reads this column so that it acts only on lines of order type 2.
            DataGridView1.Columns(46).Name = "sale_order_type_id"
            DataGridView1.Columns(46).HeaderText = "sale_order_type_id"
            DataGridView1.Columns(46).DataPropertyName = "sale_order_type_id"
            DataGridView1.Columns(46).Width = 70
            DataGridView1.Columns(46).ReadOnly = True

            DataGridView1.Columns(47).Name = "zoho_quote_id"
            DataGridView1.Columns(47).HeaderText = "zoho_quote_id"
            DataGridView1.Columns(47).DataPropertyName = "zoho_quote_id"
            DataGridView1.Columns(47).Width = 70
            DataGridView1.Columns(47).ReadOnly = True

            ' item_id is the last column, index 48. The export uses this last index to decide
            ' where no separator follows.
            DataGridView1.Columns(48).Name = "item_id"
            DataGridView1.Columns(48).HeaderText = "item_id"
            DataGridView1.Columns(48).DataPropertyName = "item_id"
            DataGridView1.Columns(48).Width = 70
            DataGridView1.Columns(48).ReadOnly = True

            ' N0 with invariant culture only changes what is displayed. For example, 12345.67
            ' shows as "12,346".
            DataGridView1.Columns("unit_price_tax_inc").DefaultCellStyle.Format = "N0"
            ' Setting the provider by column name works only because every Name above is set
            ' before this point.
            DataGridView1.Columns("unit_price_tax_inc").DefaultCellStyle.FormatProvider = Globalization.CultureInfo.InvariantCulture

            DataGridView1.Columns("total_price_tax_inc").DefaultCellStyle.Format = "N0"
            DataGridView1.Columns("total_price_tax_inc").DefaultCellStyle.FormatProvider = Globalization.CultureInfo.InvariantCulture

            ' The data is bound only after every column has its DataPropertyName, so each value
            ' lands in its mapped column.
            DataGridView1.DataSource = ds_orderlist.Tables(0)
            ' The status label is reset only after binding, so the running message stays up while
            ' the grid fills.
            MDIParent1.MDIMessage_lbl.Text = "..."
            ' _getTotals reads cells by column name, so it must run after binding. Before binding,
            ' those cells would be empty.
            _getTotals()
        End If
    End Sub

    ''' <summary>
    ''' This ticks every row in the grid. Export and the actions work only on ticked rows.
    ''' </summary>
    Private Sub LinkSelectAll_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkSelectAll.LinkClicked
        ' Setting the chk cell of each row marks it for export and for the bulk actions. The index
        ' loop covers every row, including rows scrolled out of view.
        For i As Integer = 0 To DataGridView1.Rows.Count - 1
            Dim row As DataGridViewRow
            row = DataGridView1.Rows(i)
            row.Cells("chk").Value = True
        Next
    End Sub

    ''' <summary>
    ''' Clearing writes False, which the export and the bulk actions treat the same as an untouched
    ''' Nothing.
    ''' </summary>
    Private Sub LinkUnselectAll_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkUnselectAll.LinkClicked
        For i As Integer = 0 To DataGridView1.Rows.Count - 1
            Dim row As DataGridViewRow
            row = DataGridView1.Rows(i)
            row.Cells("chk").Value = False
        Next
    End Sub

    ''' <summary>
    ''' Writes the ticked rows to a semicolon-separated text file. The header line lists the Name of
    ''' each visible column. Each ticked row then adds one line with the same visible columns, with
    ''' nulls written as "NA" and separators and line breaks removed from values. The file is named
    ''' from the current time and placed in a fixed folder, and the folder is opened when the export
    ''' is done.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Dim _now As DateTime = DateTime.Now
        ' The folder path goes through clsRutas.Local before use, and the full file path goes
        ' through it again below.
        Dim _directory As String = clsRutas.Local("C:\MerchantExportCH")

        ' CreateText needs the folder to exist, so the folder is created first when it is missing.
        If Not System.IO.Directory.Exists(_directory) Then
            System.IO.Directory.CreateDirectory(_directory)
        End If
        Dim file As System.IO.StreamWriter
        ' Month, day and minute are not zero-padded and the hour is not used. An export in the
        ' same minute of another hour gets the same name, and CreateText replaces that file. For
        ' example, 5 March at 14:07 gives bitacora_ventas_357.txt.
        file = System.IO.File.CreateText(clsRutas.Local(_directory + "\bitacora_ventas_" & _now.Month & _now.Day & _now.Minute & ".txt"))

        ' The separator is also removed from every header and value. Any character used here is
        ' therefore lost from the exported data.
        Dim columnSeparator As String = ";"
        Dim lineChars As String
        Dim cellValue As String
        ' This is the last column index (48 for the grid built by the search), not a count. A
        ' separator is skipped only after that final column, not after the last visible one.
        Dim numberOfColumns As Integer = DataGridView1.Columns.Count - 1

        '  headers
        lineChars = ""
        ' The header flag is always True, so the header line is always written.
        Dim includeHeaders As Boolean = True
        If includeHeaders Then
            ' Headers use the column Name, not HeaderText, so the file shows "sale_order_id"
            ' rather than "#SO_iD". The visible checkbox column puts "chk" first.
            For indexCol As Integer = 0 To numberOfColumns
                If DataGridView1.Columns(indexCol).Visible Then
                    ' Any ";" inside a header or value is removed so the fields on a line never
                    ' shift.
                    lineChars += Replace(DataGridView1.Columns(indexCol).Name, columnSeparator, "") & IIf(indexCol < numberOfColumns, columnSeparator, "")
                End If
            Next
            file.WriteLine(lineChars)
        End If


        ' rows
        For indexRow As Integer = 0 To DataGridView1.Rows.Count - 1
            ' Cells(0) is the "chk" column. Rows never ticked hold Nothing and are skipped like
            ' unticked ones.
            If DataGridView1.Rows(indexRow).Cells(0).Value Then
                ' Each ticked row starts its own line.
                lineChars = ""

                ' The chk column is visible too, so every exported line starts with "True" from
                ' the tick.
                For indexCol As Integer = 0 To numberOfColumns
                    If DataGridView1.Columns(indexCol).Visible Then
                        ' Empty cells are written as "NA" so every line keeps the same number of
                        ' fields.
                        If IsDBNull(DataGridView1.Rows(indexRow).Cells(indexCol).Value) Or IsNothing(DataGridView1.Rows(indexRow).Cells(indexCol).Value) Then
                            ' Replace never changes "NA". It only keeps this branch in the same
                            ' shape as the value branch.
                            lineChars += Replace("NA", columnSeparator, "") & IIf(indexCol < numberOfColumns, columnSeparator, "")
                        Else
                            ' ToString uses the current culture, so dates and decimals are written
                            ' in full in that culture's format, not in the grid's N0 display form.
                            cellValue = DataGridView1.Rows(indexRow).Cells(indexCol).Value.ToString()
                            ' CR and LF are removed so each grid row stays on a single line of the
                            ' file.
                            cellValue = cellValue.Replace(vbCr, "").Replace(vbLf, "")
                            lineChars += Replace(cellValue, columnSeparator, "") & IIf(indexCol < numberOfColumns, columnSeparator, "")
                        End If
                    End If


                Next
                file.WriteLine(lineChars)

            End If
        Next
        ' Closing flushes the writer. The file is complete only after this call.
        file.Close()
        MsgBox("Se exporto correctamente")
        ' This opens the export folder so the new file can be found.
        clsRutas.Abre("C:\MerchantExportCH")
    End Sub

    ''' <summary>
    ''' Double-clicking a cell opens a related form or page, chosen by column index: 2 opens the
    ''' line detail, 6 the product form, 10 the stock form and 11 a purchase order page. Each branch
    ''' reads the values it needs from CurrentRow by column name.
    ''' </summary>
    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick

        ' These column indexes are the positions fixed in the search: 2 is sale_order_id, 6 is
        ' product_id, 10 is quantity and 11 is user_name. Users may drag columns because
        ' AllowUserToOrderColumns is on. That only changes DisplayIndex, so e.ColumnIndex still
        ' refers to these positions.
        If e.ColumnIndex = 2 Then

            ' The cell value is converted to Integer when it is assigned to this variable.
            Dim _SaleOrderId As Integer

            _SaleOrderId = DataGridView1.CurrentRow.Cells("sale_order_id").Value

            ' Values are copied one by one into the detail form's controls before it is shown
            ' modally.
            SaleOrderDetailForm.SaleOrderDetailIdLBL.Text = DataGridView1.CurrentRow.Cells("sale_order_detail_id").Value
            ' Each cell value is converted to text by the assignment.
            SaleOrderDetailForm.CustomerIdLBL.Text = DataGridView1.CurrentRow.Cells("customer_id").Value
            SaleOrderDetailForm.ProductNameTxt.Text = DataGridView1.CurrentRow.Cells("product_name").Value
            SaleOrderDetailForm.SaleOrderStatusIdTxt.Text = DataGridView1.CurrentRow.Cells("sale_order_status_id").Value
            SaleOrderDetailForm.SaleOrderStatusNameTxt.Text = DataGridView1.CurrentRow.Cells("status_name").Value

            ' A null recipient is shown as "NA".
            If IsDBNull(DataGridView1.CurrentRow.Cells("shipping_recipient").Value) Then
                SaleOrderDetailForm.PaymentNameTxt.Text = "NA"
            Else
                SaleOrderDetailForm.PaymentNameTxt.Text = DataGridView1.CurrentRow.Cells("shipping_recipient").Value
            End If
            If IsDBNull(DataGridView1.CurrentRow.Cells("shipping_id_number").Value) Then
                ' A missing cart number is shown as 0.
                SaleOrderDetailForm.ShippingIdNumberTxt.Text = 0
            Else
                SaleOrderDetailForm.ShippingIdNumberTxt.Text = DataGridView1.CurrentRow.Cells("shipping_id_number").Value

            End If
            ' ToString gives the line's creation date and time as text in the current culture.
            SaleOrderDetailForm.SODateAddTxt.Text = DataGridView1.CurrentRow.Cells("date_add").Value.ToString
            SaleOrderDetailForm.ProductIdTXT.Text = DataGridView1.CurrentRow.Cells("product_id").Value
            SaleOrderDetailForm.SellerSkuTxt.Text = DataGridView1.CurrentRow.Cells("seller_sku").Value
            SaleOrderDetailForm.SupplierNameTxt.Text = DataGridView1.CurrentRow.Cells("supplier_name").Value
            SaleOrderDetailForm.QuantityTxt.Text = DataGridView1.CurrentRow.Cells("quantity").Value
            SaleOrderDetailForm.SupplierIdTxt.Text = DataGridView1.CurrentRow.Cells("supplier_id").Value
            ' A null c1 is shown as "0".
            If IsDBNull(DataGridView1.CurrentRow.Cells("c1").Value) Then
                SaleOrderDetailForm.ProductAvgCostTxt.Text = "0"
            Else
                SaleOrderDetailForm.ProductAvgCostTxt.Text = DataGridView1.CurrentRow.Cells("c1").Value
            End If
            ' Null reference, carrier, tracking and channel status values each become empty text.
            If IsDBNull(DataGridView1.CurrentRow.Cells("reference_order_number").Value) Then
                SaleOrderDetailForm.ReferenceOrderTxt.Text = ""
            Else
                SaleOrderDetailForm.ReferenceOrderTxt.Text = DataGridView1.CurrentRow.Cells("reference_order_number").Value
            End If

            SaleOrderDetailForm.ChannelTxt.Text = DataGridView1.CurrentRow.Cells("customer_name").Value
            If IsDBNull(DataGridView1.CurrentRow.Cells("carrier_name").Value) Then
                SaleOrderDetailForm.CarrierTxt.Text = ""
            Else
                SaleOrderDetailForm.CarrierTxt.Text = DataGridView1.CurrentRow.Cells("carrier_name").Value
            End If
            If IsDBNull(DataGridView1.CurrentRow.Cells("tracking_number").Value) Then
                SaleOrderDetailForm.TrackingNumberTxt.Text = ""
            Else
                SaleOrderDetailForm.TrackingNumberTxt.Text = DataGridView1.CurrentRow.Cells("tracking_number").Value
            End If

            If IsDBNull(DataGridView1.CurrentRow.Cells("ml_shipping_status").Value) Then
                SaleOrderDetailForm.ShippingStatus.Text = ""
            Else
                SaleOrderDetailForm.ShippingStatus.Text = DataGridView1.CurrentRow.Cells("ml_shipping_status").Value
            End If
            ' The kit tab is removed when is_kit is null or 0.
            If IsDBNull(DataGridView1.CurrentRow.Cells("is_kit").Value) Then
                SaleOrderDetailForm.MainTab.TabPages.RemoveByKey("TabPage2")
                SaleOrderDetailForm.isKitLBL.Text = 0
            Else
                ' Any non-zero is_kit keeps the kit tab and sets the label to 1.
                If DataGridView1.CurrentRow.Cells("is_kit").Value = 0 Then
                    SaleOrderDetailForm.MainTab.TabPages.RemoveByKey("TabPage2")
                    SaleOrderDetailForm.isKitLBL.Text = 0
                Else
                    SaleOrderDetailForm.isKitLBL.Text = 1
                End If
            End If

            ' The cart tab is kept only when the order has more than one item.
            If IsDBNull(DataGridView1.CurrentRow.Cells("count_items").Value) Then
                ' A null item count also removes the cart tab.
                SaleOrderDetailForm.MainTab.TabPages.RemoveByKey("TabPage3")
                SaleOrderDetailForm.isCartLBL.Text = 0
            Else
                If DataGridView1.CurrentRow.Cells("count_items").Value <= 1 Then
                    SaleOrderDetailForm.MainTab.TabPages.RemoveByKey("TabPage3")
                    SaleOrderDetailForm.isCartLBL.Text = 0
                Else
                    SaleOrderDetailForm.isCartLBL.Text = 1
                End If
            End If
            ' The order id read at the start is set last, just before the form opens.
            SaleOrderDetailForm.SaleOrderIdTxt.Text = _SaleOrderId
            ' ShowDialog blocks until the detail form closes, so this handler returns only after
            ' that.
            SaleOrderDetailForm.ShowDialog()
        ElseIf e.ColumnIndex = 11 Then
            ' purchase_order_id has no grid column, so it is read from the bound data row through
            ' DataBoundItem. It is null when the left join finds no purchase line, and then
            ' nothing happens.
            If IsDBNull(DataGridView1.CurrentRow.DataBoundItem("purchase_order_id")) Then
            Else
                Dim _purchase_order_id As Integer
                ' The id is converted to Integer and added as the poid value of a web address,
                ' which clsRutas.Abre is asked to open.
                _purchase_order_id = DataGridView1.CurrentRow.DataBoundItem("purchase_order_id")
                clsRutas.Abre("https://www.dashboard.example/_dashboard/go/print_purchase_order.html?poid=" & _purchase_order_id)
            End If
        ElseIf e.ColumnIndex = 10 Then
            ' The product id is passed as text to the stock form's product_id member before that
            ' form is shown modally.
            Dim current_stock As String = DataGridView1.CurrentRow.Cells("product_id").Value
            WarehouseInventoryListStockLocation.product_id = current_stock
            WarehouseInventoryListStockLocation.ShowDialog()
        ElseIf e.ColumnIndex = 6 Then
            ' The product id becomes the text of the product form's id box, and then the form
            ' opens modally.
            Dim _SKU As String = DataGridView1.CurrentRow.Cells("product_id").Value
            ProductFormfrm.TXTProductID.Text = _SKU
            ProductFormfrm.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' This sums every row in the grid, ticked or not. Null totals count as zero. The sum uses the
    ''' underlying decimal values, not the rounded text the grid displays.
    ''' </summary>
    Private Sub _getTotals()
        ' A Decimal starts at 0, so a grid with no rows gives 0, shown as "00.00".
        Dim _Total_Value As Decimal
        For i As Integer = 0 To DataGridView1.Rows.Count - 1
            If IsDBNull(DataGridView1.Rows(i).Cells("total_price_tax_inc").Value) Then
                ' Adding 0 leaves the sum unchanged for null totals.
                _Total_Value += 0D
            Else
                ' The cell value is converted to Decimal implicitly before it is added.
                _Total_Value += DataGridView1.Rows(i).Cells("total_price_tax_inc").Value
            End If
        Next
        ' "0,0.00" groups thousands with the current culture and keeps at least two integer
        ' digits. For example, 1234.5 gives "1,234.50" and 5 gives "05.00".
        TXTTotalAmount.Text = _Total_Value.ToString("0,0.00")
    End Sub

    ''' <summary>
    ''' Colors cells of a row from that row's values each time any of its cells is formatted. Each
    ''' block looks its column up by name first. The column collection returns Nothing for an
    ''' unknown name instead of throwing, and the block then does nothing.
    ''' </summary>
    Private Sub DataGridView1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DataGridView1.CellFormatting
        ' RowIndex -1 is the header row, which has no data cells to read.
        If e.RowIndex >= 0 Then
            If DataGridView1.Columns("mediation_status") Is Nothing Then
            Else
                ' The sale_order_id cell is colored by mediation state: claims and disputes opened
                ' or closed, and returns. Any other value gives white.
                Dim valuemediation As String = Convert.ToString(DataGridView1.Rows(e.RowIndex).Cells("mediation_status").Value)
                ' Option Compare Text makes these string comparisons ignore case, so
                ' "Claim_Opened" also gives the red color.
                If (valuemediation = "claim_opened" Or valuemediation = "dispute_opened") Then
                    DataGridView1.Rows(e.RowIndex).Cells("sale_order_id").Style.BackColor = Color.IndianRed
                ElseIf (valuemediation = "claim_closed" Or valuemediation = "dispute_closed") Then
                    DataGridView1.Rows(e.RowIndex).Cells("sale_order_id").Style.BackColor = Color.LightYellow
                ElseIf (valuemediation = "return_opened" Or valuemediation = "return_closed") Then
                    DataGridView1.Rows(e.RowIndex).Cells("sale_order_id").Style.BackColor = Color.LightSkyBlue
                Else
                    DataGridView1.Rows(e.RowIndex).Cells("sale_order_id").Style.BackColor = Color.White
                End If
            End If

            ' The search in this form creates no column named timing or DaysDiff, so this block is
            ' skipped for the grids it builds.
            If DataGridView1.Columns("timing") Is Nothing Then
            Else
                If IsDBNull(DataGridView1.Rows(e.RowIndex).Cells("timing").Value) Then
                Else
                    ' The timing text picks the DaysDiff cell color: "Vencida" gives red, "Por
                    ' Vencer" gives yellow and any other text gives white.
                    Dim valuetiming As String = DataGridView1.Rows(e.RowIndex).Cells("timing").Value
                    If valuetiming = "Vencida" Then
                        DataGridView1.Rows(e.RowIndex).Cells("DaysDiff").Style.BackColor = Color.Red
                    ElseIf valuetiming = "Por Vencer" Then
                        DataGridView1.Rows(e.RowIndex).Cells("DaysDiff").Style.BackColor = Color.Yellow
                    Else
                        DataGridView1.Rows(e.RowIndex).Cells("DaysDiff").Style.BackColor = Color.White
                    End If
                End If
            End If

            If DataGridView1.Columns("is_kit") Is Nothing Then
            Else
                ' A null is_kit leaves the cell colors as they are.
                If IsDBNull(DataGridView1.Rows(e.RowIndex).Cells("is_kit").Value) Then
                Else
                    ' Kit lines have their SKU and name cells shaded.
                    Dim valuekit As Integer = DataGridView1.Rows(e.RowIndex).Cells("is_kit").Value
                    ' Only the value 1 shades the cells. A value of 0, or any other value, resets
                    ' both cells to white.
                    If valuekit = 1 Then
                        DataGridView1.Rows(e.RowIndex).Cells("seller_sku").Style.BackColor = Color.Beige
                        DataGridView1.Rows(e.RowIndex).Cells("product_name").Style.BackColor = Color.Beige
                    Else
                        DataGridView1.Rows(e.RowIndex).Cells("seller_sku").Style.BackColor = Color.White
                        DataGridView1.Rows(e.RowIndex).Cells("product_name").Style.BackColor = Color.White
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs the bulk action chosen in ActionMerchantCB over the ticked rows, after a Yes/No
    ''' confirmation. "EstatusPaqueteria" asks a carrier service for each ticked line's shipping
    ''' status, stores it on the order header and then re-runs the search. "SyncZoho" searches the
    ''' forms service for ticked lines of order type 2 and updates the sku and product name of the
    ''' matching record.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        Dim dialogo1 As DialogResult
        ' Answering No stops here before anything is changed.
        dialogo1 = RadMessageBox.Show("¿Esta a punto de hacer un cambio masivo en MERCHANT, desea continuar?", "Aviso", MessageBoxButtons.YesNo)
        ' vbNo and DialogResult.No share the value 7, so comparing across the two enumerations
        ' works.
        If dialogo1 = vbNo Then
            Exit Sub
        End If

        Dim _reference_order_number As String
        Dim _sale_order_id As Integer
        Dim _sale_order_type_id As Integer
        ' The action is chosen by the item's display text. The action texts below must match the
        ' list items, ignoring case under Option Compare Text.
        Dim _sale_order_type_name As String = ActionMerchantCB.SelectedItem.Text

        ' The "-------" item is the no-action entry, and choosing it only shows a notice.
        If _sale_order_type_name = "-------" Then
            MsgBox("Seleccione una accion valida", MsgBoxStyle.Information, "Aviso")
        Else

            If _sale_order_type_name = "EstatusPaqueteria" Then
                Dim Customer_id As Integer
                Dim MysqlCommand As New MySqlCommand
                ' The status starts as "NA", and the same variable is shared by every row of the
                ' loop.
                Dim CarrierShippingStatus As String = "NA"
                Dim Tracking_Number As String
                Dim shippingCarrierName As String
                Dim response As String
                Dim jobject As JObject

                ' Each ticked line triggers its own update of the order header. An order with
                ' several ticked lines is therefore updated once per line. An exception from a
                ' service call or a parse ends the loop, and rows already processed keep their new
                ' status.
                For i As Integer = 0 To DataGridView1.Rows.Count - 1

                    ' Only ticked rows are processed. A row whose checkbox was never touched holds
                    ' Nothing, which converts to False.
                    If DataGridView1.Rows(i).Cells("chk").Value Then
                        ' Values are read by column name from the row being processed, not from
                        ' CurrentRow.
                        _sale_order_id = DataGridView1.Rows(i).Cells("sale_order_id").Value
                        _reference_order_number = DataGridView1.Rows(i).Cells("reference_order_number").Value
                        Customer_id = DataGridView1.Rows(i).Cells("customer_id").Value

                        ' The query already turns a null tracking number into 'NA', so this check
                        ' passes that text on unless the cell is null.
                        If IsDBNull(DataGridView1.Rows(i).Cells("tracking_number").Value) Then
                            Tracking_Number = "0"
                        Else
                            Tracking_Number = DataGridView1.Rows(i).Cells("tracking_number").Value
                        End If
                        ' A null carrier name becomes "0". That text matches neither name check,
                        ' so the row goes to the last service branch.
                        If IsDBNull(DataGridView1.Rows(i).Cells("carrier_name").Value) Then
                            shippingCarrierName = "0"
                        Else
                            shippingCarrierName = DataGridView1.Rows(i).Cells("carrier_name").Value
                        End If

                        ' The match ignores case, so "fedex" in any casing picks the FedEx branch.
                        ' That branch writes a status only when the service returns error "0".
                        If InStr(1, shippingCarrierName, "Fedex", vbTextCompare) > 0 Or InStr(1, shippingCarrierName, "FedEx", vbTextCompare) > 0 Or InStr(1, shippingCarrierName, "FEDEX", vbTextCompare) > 0 Then

                            ' The reply is expected to be JSON with error and msg fields.
                            ' JObject.Parse throws on any other text.
                            response = ModelFedex._getFedexShippingStatus(Tracking_Number)
                            jobject = JObject.Parse(response)

                            ' A missing error field converts to Nothing, which does not equal "0",
                            ' so such a reply writes nothing.
                            If CType(jobject.SelectToken("error"), String) = "0" Then
                                CarrierShippingStatus = CType(jobject.SelectToken("msg"), String)
                                ' The same command is reused for every row. Parameters are cleared
                                ' first so a second @carrier_shipping_status is never added.
                                MysqlCommand.Parameters.Clear()
                                MysqlCommand.Parameters.AddWithValue("@carrier_shipping_status", CarrierShippingStatus)
                                ' The order id is an Integer joined into the SQL, while the status
                                ' text is passed as a parameter.
                                MysqlCommand.CommandText = "UPDATE sale_order_header SET carrier_shipping_status = @carrier_shipping_status WHERE sale_order_id = " & _sale_order_id
                                _InsertUpdateData(MysqlCommand)
                            End If
                        ElseIf InStr(1, shippingCarrierName, "Estafeta", vbTextCompare) Then
                            Dim response_de As String

                            ' This service takes both the order id and the tracking number, and
                            ' returns either "0" or XML text.
                            response_de = ModelEstafeta._getEstafetaTracking(_sale_order_id, Tracking_Number)
                            ' A reply of "0" stores 'NA' as the carrier status. Any other reply is
                            ' parsed as XML, and the first statusSPA element is used.
                            If response_de = "0" Then
                                ' This UPDATE writes the literal 'NA' and needs no parameter.
                                MysqlCommand.CommandText = "UPDATE sale_order_header SET carrier_shipping_status = 'NA' WHERE sale_order_id = " & _sale_order_id
                                _InsertUpdateData(MysqlCommand)
                            Else
                                Dim doc As XmlDocument = New XmlDocument()
                                ' LoadXml throws on text that is not well-formed XML, and this
                                ' call is outside the Try below.
                                doc.LoadXml(response_de)
                                Try
                                    ' When no statusSPA element exists, Item(0) gives Nothing and
                                    ' reading InnerXml throws. The Catch turns that into "Sin
                                    ' informacion".
                                    CarrierShippingStatus = doc.GetElementsByTagName("statusSPA").Item(0).InnerXml
                                Catch ex As Exception
                                    CarrierShippingStatus = "Sin informacion"
                                End Try

                                MysqlCommand.Parameters.Clear()
                                MysqlCommand.Parameters.AddWithValue("@carrier_shipping_status", CarrierShippingStatus)
                                MysqlCommand.CommandText = "UPDATE sale_order_header SET carrier_shipping_status = @carrier_shipping_status WHERE sale_order_id = " & _sale_order_id
                                _InsertUpdateData(MysqlCommand)
                            End If
                        Else
                            ' Carriers that are neither FedEx nor Estafeta go to this service,
                            ' using the carrier name as shown in the grid. The status comes from
                            ' data[0].status and is written unless the reply has error "1".
                            Dim response_sr As String
                            ' The carrier name is passed exactly as it appears in the grid,
                            ' including the "0" used for a null name.
                            response_sr = ModelSrEnvios._getSrEnviosShippingEstatus(shippingCarrierName, Tracking_Number)
                            Dim jobjectsr As JObject = JObject.Parse(response_sr)

                            ' A missing error field also leads to a write, because Nothing is not
                            ' equal to "1".
                            If Not CType(jobjectsr.SelectToken("error"), String) = "1" Then
                                ' data[0].status selects the status of the first element of the
                                ' data array.
                                CarrierShippingStatus = CType(jobjectsr.SelectToken("data[0].status"), String)
                                MysqlCommand.Parameters.Clear()
                                MysqlCommand.Parameters.AddWithValue("@carrier_shipping_status", CarrierShippingStatus)
                                MysqlCommand.CommandText = "UPDATE sale_order_header SET carrier_shipping_status = @carrier_shipping_status WHERE sale_order_id = " & _sale_order_id
                                _InsertUpdateData(MysqlCommand)
                            End If

                        End If

                    End If
                Next
                ' The success message appears once after the loop, however many rows were written
                ' or skipped.
                MsgBox("El proceso termino con exito", MsgBoxStyle.Information, "Aviso")
                ' The search is re-run so the grid shows the stored statuses. This also rebuilds
                ' the grid, which clears every tick.
                _SearchWarehouseDeliveryOrderList()

            ElseIf _sale_order_type_name = "SyncZoho" Then
                ' This branch neither reloads the grid nor clears ticks, so the selection stays as
                ' it was when the action ends.
                For i As Integer = 0 To DataGridView1.Rows.Count - 1
                    _sale_order_type_id = DataGridView1.Rows(i).Cells("sale_order_type_id").Value
                    ' The sale order type is read for every row, but only ticked rows of type 2 go
                    ' on to the forms service.
                    If DataGridView1.Rows(i).Cells("chk").Value Then
                        If _sale_order_type_id = 2 Then
                            ' The line's reference order number and its seller SKU become the two
                            ' search criteria.
                            Dim _zoho_code_fm_to_update As String = DataGridView1.Rows(i).Cells("reference_order_number").Value
                            _sale_order_id = DataGridView1.Rows(i).Cells("sale_order_id").Value
                            Dim _zoho_product_zoho As String = DataGridView1.Rows(i).Cells("seller_sku").Value
                            Dim _zoho_code_product As Integer = DataGridView1.Rows(i).Cells("product_id").Value
                            Dim _zoho_quantity As Integer = DataGridView1.Rows(i).Cells("quantity").Value
                            Dim _zoho_c1 As Decimal = DataGridView1.Rows(i).Cells("c1").Value
                            Dim _zoho_c2 As Decimal = DataGridView1.Rows(i).Cells("c2").Value
                            Dim _zoho_c3 As Decimal = DataGridView1.Rows(i).Cells("c3").Value



                            ' The criteria are joined as
                            ' Numero_contenedor=<reference>&Producto=<sku>. For example, reference
                            ' R1 and SKU S1 give "Numero_contenedor=R1&Producto=S1".
                            Dim searchfmrecord As String = ModelZoho._SearchInZohoForms("order-management-cross-border", "Facturacion_MT_ELT_Report", "Numero_contenedor=" + _zoho_code_fm_to_update + "&Producto=" + _zoho_product_zoho)
                            Dim jobjectsearch As JObject = JObject.Parse(searchfmrecord)
                            Dim _zid As String = Nothing
                            ' A record is updated only when the search response code is "3000".
                            If CType(jobjectsearch.SelectToken("code"), String) = "3000" Then
                                ' The JSONPath filter keeps only the entries of the included array
                                ' whose type is 'data'.
                                Dim _z As IEnumerable(Of JToken) = jobjectsearch.SelectTokens("$.included[?(@.type == 'data')]")

                                ' When several data entries match, _zid ends up with the ID of the
                                ' last one.
                                For index = 0 To _z.Count - 1 Step 1

                                    ' The record ID is read from each entry's attributes and
                                    ' overwrites the previous one.
                                    _zid = CType(_z(index).SelectToken("attributes.ID"), String)

                                Next
                                ' The body has the shape {"data":{"sku":...,"product_name":...}}.
                                ' Convert.ToString turns a null product name into empty text.
                                Dim RecordZohoDataJson As String = Newtonsoft.Json.JsonConvert.SerializeObject(New With {.data = New With {.sku = _zoho_product_zoho, .product_name = Convert.ToString(DataGridView1.Rows(i).Cells("product_name").Value)}})
                                ' When no data entry matched, _zid stays Nothing and no update is
                                ' sent.
                                If _zid IsNot Nothing Then
                                    ' The update goes to the same form and report the search used,
                                    ' addressed by the ID that was found.
                                    ModelZoho._UpdateZohoRecord("order-management-cross-border", "Facturacion_MT_ELT_Report", _zid, RecordZohoDataJson)
                                End If
                            Else
                            End If
                        End If

                    End If
                Next


            Else

            End If
        End If


    End Sub


End Class
