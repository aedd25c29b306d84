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
        cmd.CommandText = "SELECT 0 AS 'customer_id', '--Todos--' AS 'customer_name' UNION SELECT customer_id,customer_name FROM v_getSaleOrderHeaderList WHERE 1=1 AND (sale_order_type_id = 1) AND (date_add>=CURDATE() + INTERVAL '-1' MONTH) GROUP BY customer_name ORDER BY 2;"

        Dim _ds As DataSet = _GetDataSet(cmd, "ds_channel_list")


        With CustomerIdLB
            .DataSource = _ds.Tables(0)
            .DisplayMember = "customer_name"
            .ValueMember = "customer_id"
            .SelectedIndex = 0
        End With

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

        cmd.CommandText = "SELECT '--Todos--' AS 'carrier_name' UNION SELECT carrier_name FROM carrier WHERE active = 1 ORDER BY 1;"

        _ds = _GetDataSet(cmd, "ds_carrier_list")

        With CarrierListLB
            .DataSource = _ds.Tables(0)
            .DisplayMember = "carrier_name"
            .ValueMember = "carrier_name"
            .SelectedIndex = 0
        End With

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
        _SearchWarehouseDeliveryOrderList()
    End Sub

End Class
