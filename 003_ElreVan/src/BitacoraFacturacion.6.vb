Imports MySqlConnector
Imports Telerik.WinControls
Imports Telerik.WinControls.UI

Partial Public Class BitacoraFacturacion
    ''' <summary>
    ''' Fills DataGridView1 (with the "chk" column first) with the order lines that match the filters,
    ''' as BitacoraVentas does, plus the billing columns the actions read (RUT_cliente, Comuna,
    ''' linio_order_number), and sums total_price_tax_inc into TXTTotalAmount.
    ''' </summary>
    Public Sub _SearchWarehouseDeliveryOrderList()
        ' One command collects the base query plus every filter clause and its parameters, so each
        ' AND below is appended in turn and ORDER BY must come last.
        Dim cmd As New MySqlCommand
        ' DISTINCT folds rows that the joins repeat. A line whose tax-included unit price is 0.00
        ' is priced with its tax-excluded one, and the total multiplies that by quantity: 0.00
        ' included, 840.34 excluded and quantity 2 give unit 840.34 and total 1680.68. Customers
        ' 23 and 27 show the order's shipment_provider instead of the carrier table's name, and a
        ' missing tracking number shows as NA. Each subquery yields one value per order: the first
        ' billing document, and the latest tracking date with status 6.
        cmd.CommandText = "SELECT DISTINCT sod.sale_order_detail_id, sod.sale_order_id, soh.reference_order_number, soh.customer_id, c.customer_name,
                IF(ISNULL(soh.tracking_number), 'NA', soh.tracking_number) AS tracking_number,
                CASE WHEN soh.customer_id IN (23, 27) THEN soh.shipment_provider ELSE carrier.carrier_name END AS carrier_name,
                soh.sale_order_type_id, sos.status_name, soh.mediation_status, p.seller_sku, p.is_kit, sod.product_id, REPLACE(p.product_name, '\r\n', '') AS product_name, sod.quantity,
                CASE WHEN sod.unit_price_tax_inc = 0.00 THEN sod.unit_price_tax_exc ELSE sod.unit_price_tax_inc END AS unit_price_tax_inc,
                CASE WHEN sod.unit_price_tax_inc = 0.00 THEN sod.unit_price_tax_exc ELSE sod.unit_price_tax_inc END * sod.quantity AS total_price_tax_inc,
                z.c1, z.c2, z.c3, soh.shipping_id_number, soh.shipping_recipient, soh.shipping_address1, soh.shipping_address2, soh.shipping_city,
                soh.shipping_neighborhood AS Comuna,
                (SELECT mb.doc_number FROM m_melibillinginfo mb WHERE mb.meli_oid = soh.reference_order_number LIMIT 1) AS RUT_cliente,
                soh.linio_order_number,
                (SELECT xt.date_created FROM sale_order_tracking xt WHERE xt.sale_order_id = soh.sale_order_id AND xt.sale_order_status_id = 6 ORDER BY xt.date_created DESC LIMIT 1) AS date_assigned,
                sod.date_add
            FROM sale_order_detail sod
                JOIN product p ON sod.product_id = p.product_id
                JOIN sale_order_header soh ON sod.sale_order_id = soh.sale_order_id
                JOIN sale_order_status sos ON sod.sale_order_status_id = sos.sale_order_status_id
                JOIN customer c ON soh.customer_id = c.customer_id
                LEFT JOIN carrier ON carrier.carrier_id = soh.carrier_id
                LEFT JOIN (SELECT a.source, b.location_name FROM stock_move a JOIN location b ON a.source_location_id = b.location_id WHERE a.move_type_id = 3) w ON sod.sale_order_id = w.source
                LEFT JOIN (SELECT a.reference, b.product_id, b.c1, b.c2, b.c3 FROM purchase_order_header a JOIN purchase_order_detail b ON a.purchase_order_id = b.purchase_order_id
                           WHERE b.purchase_order_status_id IN (2, 3) GROUP BY b.purchase_order_id, b.product_id) z ON w.location_name = z.reference AND sod.product_id = z.product_id
            WHERE p.product_id <> 30100"

        ' Texts of three characters or fewer add no search clause. Longer texts are split on
        ' commas for exact matches but kept whole for LIKE, so 1234,5678 yields @search0=1234,
        ' @search1=5678 and LIKE '%1234,5678%'.
        Dim searchText As String = SearchTxt.Text
        If Len(searchText) > 3 Then
            Dim ids As String = AddInParameters(cmd, "search", searchText.Split(","c))
            cmd.Parameters.AddWithValue("@search_like", "%" & searchText & "%")
            cmd.CommandText += " AND (sod.sale_order_id IN (" & ids & ") OR sod.flag IN (" & ids & ") OR soh.reference_order_number IN (" & ids & ") OR p.seller_sku LIKE @search_like OR p.product_name LIKE @search_like OR soh.tracking_number LIKE @search_like)"
        End If
        ' Each list filter uses its own parameter prefix, so its names never collide with another
        ' list's or with the @searchN names.
        AddListFilter(cmd, CustomerIdLB, "customer_id", "soh.customer_id", "0")
        AddListFilter(cmd, SupplierIdLB, "supplier_id", "p.supplier_id", "0")
        AddListFilter(cmd, StatusIdLB, "sale_order_status_id", "sod.sale_order_status_id", "0")
        AddListFilter(cmd, ChannelStatusLB, "status_name", "soh.shipping_status", "--Todos--", "soh.shipping_substatus")
        ' A selected type of 0 adds no type filter.
        If CInt(OrderTypeCB.SelectedValue) <> 0 Then
            cmd.CommandText += " AND soh.sale_order_type_id = @sale_order_type_id"
            cmd.Parameters.AddWithValue("@sale_order_type_id", OrderTypeCB.SelectedValue)
        End If
        If chb_FilterByDate.Checked Then
            ' A reversed range stops here, before the grid is cleared, so the previous results
            ' stay on screen.
            If DateTimePicker1.Value.Date > DateTimePicker2.Value.Date Then
                RadMessageBox.Show("La fecha final debe ser posterior a la inicial.", "Fecha incorrecta", MessageBoxButtons.OK, RadMessageIcon.Error)
                Exit Sub
            End If
            ' DATE() drops the time part, so both end days are included whole.
            cmd.CommandText += " AND DATE(sod.date_add) BETWEEN @date_from AND @date_to"
            cmd.Parameters.AddWithValue("@date_from", DateTimePicker1.Value.Date)
            cmd.Parameters.AddWithValue("@date_to", DateTimePicker2.Value.Date)
        Else
            ' Without the date filter, only lines added in the two months before the database
            ' server's current date are returned.
            cmd.CommandText += " AND sod.date_add >= DATE_SUB(CURDATE(), INTERVAL 2 MONTH)"
        End If
        ' FACTURADO keeps orders with at least one Bsale_request row, POR FACTURAR keeps those
        ' with none, and any other text applies neither.
        If cmbEnviadoAF.Text = "FACTURADO" Then
            cmd.CommandText += " AND EXISTS (SELECT 1 FROM Bsale_request br WHERE br.sale_order_id = sod.sale_order_id)"
        ElseIf cmbEnviadoAF.Text = "POR FACTURAR" Then
            cmd.CommandText += " AND NOT EXISTS (SELECT 1 FROM Bsale_request br WHERE br.sale_order_id = sod.sale_order_id)"
        End If
        cmd.CommandText += " ORDER BY sod.sale_order_id DESC"

        ' Columns are cleared before rebinding so the earlier chk column and generated columns
        ' don't pile up.
        DataGridView1.Columns.Clear()
        DataGridView1.DataSource = Nothing
        MDIParent1.MDIMessage_lbl.Text = "Ejecutando query..."
        Dim ds As DataSet = _GetDataSet(cmd, "ds_orderlist")
        ' A Nothing data set counts as zero rows.
        Dim rows As Integer = If(ds Is Nothing, 0, ds.Tables(0).Rows.Count)
        MDIParent1.MDIMessage_lbl.Text = "..."
        ' The total is reset before the empty check so a search without results shows 0.00.
        TXTTotalAmount.Text = "0.00"
        If rows <= 0 Then
            GroupBox2.Text = "Resultado: 0"
            MsgBox("Sin resultados en la busqueda", MsgBoxStyle.Critical, "Sin resultados")
            Exit Sub
        End If
        GroupBox2.Text = "Resultado: " & rows & " registros"
        DataGridView1.AutoGenerateColumns = True
        DataGridView1.DataSource = ds.Tables(0)
        For Each col As DataGridViewColumn In DataGridView1.Columns
            col.ReadOnly = True
        Next
        ' The check box column is inserted after every bound column was made read-only, so it
        ' alone stays editable and sits at index 0 under the name chk.
        DataGridView1.Columns.Insert(0, New DataGridViewCheckBoxColumn() With {.HeaderText = "", .Width = 25, .Name = "chk"})
        Dim total As Decimal = 0D
        ' Null totals are skipped: totals 1000 and 2500.5 add to 3500.5, shown as 3,500.50 where
        ' the culture groups with commas.
        For Each row As DataRow In ds.Tables(0).Rows
            If Not IsDBNull(row("total_price_tax_inc")) Then total += CDec(row("total_price_tax_inc"))
        Next
        TXTTotalAmount.Text = total.ToString("0,0.00")
    End Sub

    ''' <summary>
    ''' Adds "AND column IN (...)" for the list's selected values, unless only the "all" entry is selected.
    ''' </summary>
    Private Shared Sub AddListFilter(cmd As MySqlCommand, list As RadListControl, field As String, column As String, allValue As String, Optional orColumn As String = Nothing)
        ' field is both the data field read from each selected item and the parameter prefix.
        Dim values As New List(Of String)
        For Each item As RadListDataItem In list.SelectedItems
            values.Add(CStr(item(field)))
        Next
        ' No selection, or a selection of only the all-entry, adds no filter.
        If values.Count = 0 OrElse (values.Count = 1 AndAlso values(0) = allValue) Then Exit Sub
        Dim names As String = AddInParameters(cmd, field, values.ToArray())
        ' With orColumn the same parameters appear in both IN lists, so one selected status gives
        ' AND (soh.shipping_status IN (@status_name0) OR soh.shipping_substatus IN
        ' (@status_name0)).
        cmd.CommandText += " AND (" & column & " IN (" & names & ")" & If(orColumn Is Nothing, "", " OR " & orColumn & " IN (" & names & ")") & ")"
    End Sub

    Private Shared Function AddInParameters(cmd As MySqlCommand, prefix As String, values As String()) As String
        Dim names As New List(Of String)
        For i As Integer = 0 To values.Length - 1
            cmd.Parameters.AddWithValue("@" & prefix & i, values(i))
            names.Add("@" & prefix & i)
        Next
        Return String.Join(",", names)
    End Function
End Class
