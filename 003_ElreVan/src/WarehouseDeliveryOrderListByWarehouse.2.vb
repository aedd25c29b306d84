Option Compare Text

Imports MerchantBLLWinForm
Imports MerchantBLLWPF
Imports MySqlConnector
Imports Telerik.WinControls
Imports Telerik.WinControls.UI.Data

Partial Public Class WarehouseDeliveryOrderListByWarehouse
    Inherits Telerik.WinControls.UI.RadForm

    Private Sub WarehouseDeliveryOrderListByWarehouse_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim cmd As New MySqlCommand
        ' Only customers with type-1 sale orders added in the last month are listed. GROUP BY
        ' customer_name gives one entry per name even if several ids share it.
        cmd.CommandText = "SELECT 0 AS 'customer_id', '--Todos--' AS 'customer_name' UNION SELECT customer_id,customer_name FROM v_getSaleOrderHeaderList WHERE 1=1 AND (sale_order_type_id = 1) AND (date_add>=CURDATE() + INTERVAL '-1' MONTH) GROUP BY customer_name ORDER BY 2;"

        Dim _ds As DataSet = _GetDataSet(cmd, "ds_channel_list")


        With CustomerIdLB
            .DataSource = _ds.Tables(0)
            .DisplayMember = "customer_name"
            .ValueMember = "customer_id"
            .SelectedIndex = 0
        End With

        ' Only statuses 2, 6, 7 and 11 are offered, next to the placeholder id 0.
        cmd.CommandText = "SELECT 0 AS 'sale_order_status_id', '--Todos--' AS 'status_name' UNION SELECT sale_order_status_id,status_name FROM sale_order_status WHERE sale_order_status_id in (2,6,7,11) ORDER BY 2;"

        _ds = _GetDataSet(cmd, "ds_status_list")

        With StatusIdLB
            .DataSource = _ds.Tables(0)
            .DisplayMember = "status_name"
            .ValueMember = "sale_order_status_id"
            .SelectedIndex = 0
        End With

        ' There is no id column here, so the status name itself is the value.
        cmd.CommandText = "SELECT '--Todos--' AS 'status_name' UNION SELECT status_name FROM sale_mkp_status ORDER BY 1;"

        _ds = _GetDataSet(cmd, "ds_status_list")

        With ChannelStatusLB
            .DataSource = _ds.Tables(0)
            .DisplayMember = "status_name"
            .ValueMember = "status_name"
            .SelectedIndex = 0
        End With

        ' Like the channel status list, the carrier list uses the carrier name as its value, so a
        ' selection yields a name and not an id.
        cmd.CommandText = "SELECT '--Todos--' AS 'carrier_name' UNION SELECT carrier_name FROM carrier WHERE active = 1 ORDER BY 1;"

        _ds = _GetDataSet(cmd, "ds_carrier_list")

        With CarrierListLB
            .DataSource = _ds.Tables(0)
            .DisplayMember = "carrier_name"
            .ValueMember = "carrier_name"
            .SelectedIndex = 0
        End With

        ' This list has no placeholder row, so index 0 is the first active action by action_order.
        ' The ActionMerchantCB handler below enables or disables Button2 from the selected text.
        cmd.CommandText = "select action_name from merchant_action where action_active = 1 and action_form = 'WarehouseDeliveryOrderListbyWarehouse' order by action_order;"

        _ds = _GetDataSet(cmd, "ds_form_action_list")

        With ActionMerchantCB
            .DataSource = _ds.Tables(0)
            .DisplayMember = "action_name"
            .ValueMember = "action_name"
            .SelectedIndex = 0
        End With

        If ds_userinfo.Tables(0).Rows(0)("warehouse_id") = 0 Then
            cmd.CommandText = "SELECT 0 AS 'warehouse_id', '--Todos--' AS 'reference' UNION select warehouse_id, reference from warehouse where warehouse_type_id = 1 and active = 1;"
        Else
            cmd.CommandText = "select warehouse_id, reference from warehouse where warehouse_id = @warehouse_id;"
            ' The parameter stays on the shared cmd. This is the last query here, but any query
            ' added after it would carry @warehouse_id too.
            cmd.Parameters.AddWithValue("@warehouse_id", ds_userinfo.Tables(0).Rows(0)("warehouse_id"))
        End If


        _ds = _GetDataSet(cmd, "ds_warehouse_list")

        With WarehouseIdCB
            .DataSource = _ds.Tables(0)
            .DisplayMember = "reference"
            .ValueMember = "warehouse_id"
            .SelectedIndex = 0
        End With

        ' Both pickers keep the current time of day, so the range is one day from now.
        DateTimePicker1.Value = DateTime.Now.AddDays(0)
        DateTimePicker2.Value = DateTime.Now.AddDays(1)

    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Button3 runs the same search as pressing Enter in SearchTxt.
        _SearchWarehouseDeliveryOrderList()
    End Sub

    Private Sub SearchTxt_KeyPress(sender As Object, e As KeyPressEventArgs) Handles SearchTxt.KeyPress
        ' Enter in the search box searches, as the Buscar button does.
        If e.KeyChar = ChrW(Keys.Enter) Then
            ' Marking the key handled stops the Enter character from being processed further by
            ' the text box.
            e.Handled = True
            _SearchWarehouseDeliveryOrderList()
        End If
    End Sub

    Private Sub ActionMerchantCB_SelectedIndexChanged(sender As Object, e As PositionChangedEventArgs) Handles ActionMerchantCB.SelectedIndexChanged
        ' Aplicar runs the chosen action; the "-------" separator is no action.
        Button2.Enabled = ActionMerchantCB.Text <> "-------"
    End Sub

    Private Sub LinkSelectAll_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkSelectAll.LinkClicked
        ' This ticks the "chk" cell of every grid row, and Button5's export reads that same cell.
        For Each row As DataGridViewRow In DataGridView1.Rows
            row.Cells("chk").Value = True
        Next
    End Sub

    Private Sub LinkUnselectAll_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkUnselectAll.LinkClicked
        For Each row As DataGridViewRow In DataGridView1.Rows
            row.Cells("chk").Value = False
        Next
    End Sub

    ''' <summary>
    ''' Writes the ticked rows' visible columns, ";"-separated under a header line, to
    ''' C:\MerchantExportCH\salidas_almacen_&lt;M&gt;&lt;D&gt;&lt;min&gt;.txt and opens the folder, as the sales log does.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Dim _now As DateTime = DateTime.Now
        ' The name joins month, day and minute without padding, so 5 March at minute 7 gives
        ' salidas_almacen_357.txt. CreateText replaces a file of the same name, and different
        ' dates can collide: 15 January and 5 November, both at minute 3, each give 1153.
        Dim file As System.IO.StreamWriter = System.IO.File.CreateText(clsRutas.Local("C:\MerchantExportCH\salidas_almacen_" & _now.Month & _now.Day & _now.Minute & ".txt"))
        ' Columns are taken in collection order, and both the header and every data line use this
        ' one list, so the fields line up with their names.
        Dim visibles = DataGridView1.Columns.Cast(Of DataGridViewColumn)().Where(Function(c) c.Visible).ToList()
        file.WriteLine(String.Join(";", visibles.Select(Function(c) c.Name.Replace(";", ""))))
        For Each row As DataGridViewRow In DataGridView1.Rows
            ' The "chk" value is used directly as a Boolean. A cell that was never set holds
            ' Nothing, which converts to False, so that row is skipped.
            If row.Cells("chk").Value Then
                ' Empty cells are written as "NA"; ";" and line breaks are dropped so each row stays one line.
                file.WriteLine(String.Join(";", visibles.Select(Function(c) If(IsDBNull(row.Cells(c.Index).Value) OrElse IsNothing(row.Cells(c.Index).Value), "NA",
                    row.Cells(c.Index).Value.ToString().Replace(vbCr, "").Replace(vbLf, "").Replace(";", "")))))
            End If
        Next
        file.Close()
        MsgBox("Se exporto correctamente")
        clsRutas.Abre("C:\MerchantExportCH")
    End Sub

    ''' <summary>
    ''' Double-click on the order opens its detail window filled from the row (as the sales log does); on the
    ''' product, its product window; on the quantity, the product's stock by location.
    ''' </summary>
    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        ' A header double-click has RowIndex -1 and is ignored. The action then depends only on
        ' the clicked column's Name.
        If e.RowIndex < 0 Then Return
        Dim row = DataGridView1.Rows(e.RowIndex)
        Select Case DataGridView1.Columns(e.ColumnIndex).Name
            Case "sale_order_id"
                With SaleOrderDetailForm
                    .SaleOrderDetailIdLBL.Text = row.Cells("sale_order_detail_id").Value
                    .CustomerIdLBL.Text = row.Cells("customer_id").Value
                    .ProductNameTxt.Text = row.Cells("product_name").Value.ToString
                    .SaleOrderStatusIdTxt.Text = row.Cells("sale_order_status_id").Value
                    .SaleOrderStatusNameTxt.Text = row.Cells("status_name").Value.ToString
                    ' Only these three fields fall back to "NA" or "0" on DBNull. The ToString
                    ' fields show an empty string for DBNull, since DBNull.ToString returns "".
                    .PaymentNameTxt.Text = If(IsDBNull(row.Cells("shipping_recipient").Value), "NA", row.Cells("shipping_recipient").Value)
                    .ShippingIdNumberTxt.Text = If(IsDBNull(row.Cells("shipping_id_number").Value), "0", row.Cells("shipping_id_number").Value)
                    .SODateAddTxt.Text = row.Cells("date_add").Value.ToString
                    .ProductIdTXT.Text = row.Cells("product_id").Value
                    .SellerSkuTxt.Text = row.Cells("seller_sku").Value.ToString
                    .SupplierNameTxt.Text = row.Cells("supplier_name").Value.ToString
                    .QuantityTxt.Text = row.Cells("quantity").Value
                    .SupplierIdTxt.Text = row.Cells("supplier_id").Value.ToString
                    .ProductAvgCostTxt.Text = If(IsDBNull(row.Cells("product_avg_cost").Value), "0", row.Cells("product_avg_cost").Value)
                    .ReferenceOrderTxt.Text = row.Cells("reference_order_number").Value.ToString
                    .ChannelTxt.Text = row.Cells("customer_name").Value.ToString
                    .CarrierTxt.Text = row.Cells("carrier_name").Value.ToString
                    .TrackingNumberTxt.Text = row.Cells("tracking_number").Value.ToString
                    .ShippingStatus.Text = row.Cells("shipping_status").Value.ToString
                    ' The kit tab stays for a kit, the cart tab for an order of more than one item.
                    .isKitLBL.Text = If(row.Cells("is_kit").Value.ToString = "1", 1, 0)
                    If .isKitLBL.Text = "0" Then .MainTab.TabPages.RemoveByKey("TabPage2")
                    ' Val gives 0 for an empty or null count. For example, "3" gives 3, which is
                    ' above 1, so the order is a cart and TabPage3 stays; "1" removes TabPage3.
                    .isCartLBL.Text = If(Val(row.Cells("count_items").Value.ToString) > 1, 1, 0)
                    If .isCartLBL.Text = "0" Then .MainTab.TabPages.RemoveByKey("TabPage3")
                    .SaleOrderIdTxt.Text = row.Cells("sale_order_id").Value
                    .ShowDialog()
                End With
            Case "product_id"
                ' The product form finds its product through the id written into TXTProductID
                ' before it is shown.
                ProductFormfrm.TXTProductID.Text = row.Cells("product_id").Value
                ProductFormfrm.ShowDialog()
            Case "quantity"
                ' The stock-by-location form receives the product through its product_id member,
                ' set before ShowDialog.
                WarehouseInventoryListStockLocation.product_id = row.Cells("product_id").Value
                WarehouseInventoryListStockLocation.ShowDialog()
        End Select
    End Sub

    ''' <summary>
    ''' Colours each row once, while its column 1 is formatted, as the Salidas window does: the order by its
    ''' mediation, a quantity above the package quantity, a kit's product, a Mercado Libre cart's item count.
    ''' </summary>
    Private Sub DataGridView1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DataGridView1.CellFormatting
        ' CellFormatting fires whenever a cell needs painting, so the colours are recomputed from
        ' the row's current values each time column 1 repaints.
        If e.RowIndex < 0 OrElse e.ColumnIndex <> 1 Then Return
        Dim row = DataGridView1.Rows(e.RowIndex)
        ' Option Compare Text makes these Case matches ignore letter case. A null mediation_status
        ' gives "" and falls to Case Else, which is white.
        Select Case row.Cells("mediation_status").Value.ToString
            Case "claim_opened", "dispute_opened"
                row.Cells("sale_order_id").Style.BackColor = Color.IndianRed
            Case "claim_closed", "dispute_closed"
                row.Cells("sale_order_id").Style.BackColor = Color.LightYellow
            Case "return_opened", "return_closed"
                row.Cells("sale_order_id").Style.BackColor = Color.LightSkyBlue
            Case Else
                row.Cells("sale_order_id").Style.BackColor = Color.White
        End Select
        ' Only the text "1" marks the quantity. A null flag turns into "" and leaves the cell
        ' white.
        row.Cells("quantity").Style.BackColor = If(row.Cells("flag_package_quantity").Value.ToString = "1", Color.BlueViolet, Color.White)
        ' A null is_kit leaves the seller_sku and product_name colours as they were. Otherwise
        ' CInt compares the value with 1, and product_name copies seller_sku's colour.
        If Not IsDBNull(row.Cells("is_kit").Value) Then
            row.Cells("seller_sku").Style.BackColor = If(CInt(row.Cells("is_kit").Value) = 1, Color.Beige, Color.White)
            row.Cells("product_name").Style.BackColor = row.Cells("seller_sku").Style.BackColor
        End If
        Dim customer = row.Cells("customer_id").Value.ToString
        ' Only customers 27, 86 and 87 with more than one item turn orange-red. For example,
        ' customer "86" with count_items "2" is coloured, "86" with "1" is white, and any other
        ' customer is always white.
        row.Cells("count_items").Style.BackColor = If((customer = "27" Or customer = "86" Or customer = "87") AndAlso Val(row.Cells("count_items").Value.ToString) > 1, Color.OrangeRed, Color.White)
    End Sub

End Class
