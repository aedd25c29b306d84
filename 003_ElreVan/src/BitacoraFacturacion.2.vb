Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Imports MySqlConnector
Imports RestSharp
Imports Newtonsoft
Imports System.Text.RegularExpressions

Partial Public Class BitacoraFacturacion
    Inherits Telerik.WinControls.UI.RadForm

    Private Sub BitacoraFacturacion_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Dim _cmd As New MySqlCommand
            ' The UNION puts a placeholder row with id 0 beside the active suppliers. ORDER BY 2
            ' sorts on the name column, so the placeholder comes first only when "--" sorts before
            ' every supplier name.
            _cmd.CommandText = "SELECT 0 as 'supplier_id', '--Elija una opcion--' as 'supplier_name' UNION " +
                               "SELECT supplier_id, supplier_name FROM supplier WHERE active = 1 ORDER BY 2"
            Dim _ds_supplier = _GetDataSet(_cmd, "ds_supplier_list")

            With SupplierIdLB
                .DataSource = _ds_supplier.Tables(0)
                .DisplayMember = "supplier_name"
                .ValueMember = "supplier_id"
                .SelectedIndex = 0
            End With

            Dim _cmd_customer As New MySqlCommand
            ' Customers come only from orders of type 1 added within the last month, and GROUP BY
            ' customer_name keeps one row per name.
            _cmd_customer.CommandText = "SELECT 0 AS 'customer_id', '--Todos--' AS 'customer_name' UNION " +
                                    "SELECT customer_id,customer_name FROM v_getSaleOrderHeaderList WHERE 1=1 AND " +
                                        "(sale_order_type_id = 1) AND (date_add>=CURDATE() + INTERVAL '-1' MONTH) " +
                                        "GROUP BY customer_name ORDER BY 2;"
            Dim _ds_channel = _GetDataSet(_cmd_customer, "ds_channel_list")

            ' Unlike the other lists, this one gets no SelectedIndex here.
            With CustomerIdLB
                .DataSource = _ds_channel.Tables(0)
                .DisplayMember = "customer_name"
                .ValueMember = "customer_id"
            End With

            _cmd_customer.CommandText = "SELECT 0 AS 'sale_order_status_id', '--Todos--' AS 'status_name' UNION " +
                                    "SELECT sale_order_status_id,status_name FROM sale_order_status ORDER BY 2;"
            Dim _ds_status = _GetDataSet(_cmd_customer, "ds_status_list")

            With StatusIdLB
                .DataSource = _ds_status.Tables(0)
                .DisplayMember = "status_name"
                .ValueMember = "sale_order_status_id"
                .SelectedIndex = 0
            End With

            _cmd_customer.CommandText = "SELECT '--Todos--' AS 'status_name' UNION " +
                                    "SELECT status_name FROM sale_mkp_status ORDER BY 1;"
            Dim _ds_channelstatus = _GetDataSet(_cmd_customer, "ds_status_list")

            With ChannelStatusLB
                .DataSource = _ds_channelstatus.Tables(0)
                .DisplayMember = "status_name"
                .ValueMember = "status_name"
                .SelectedIndex = 0
            End With

            _cmd_customer.CommandText = "SELECT 0 AS 'sale_order_type_id', '--Todos--' AS 'order_sale_name' UNION " +
                                "SELECT sale_order_type_id,order_sale_name FROM sale_order_type ORDER BY 2;"
            Dim _ds_channel_list = _GetDataSet(_cmd_customer, "ds_sale_order_type_list")

            With OrderTypeCB
                .DataSource = _ds_channel_list.Tables(0)
                .DisplayMember = "order_sale_name"
                .ValueMember = "sale_order_type_id"
                .SelectedIndex = 0
            End With

            DateTimePicker1.Value = DateTime.Now.AddDays(0)
            ' The default range runs from the current moment to the same time tomorrow.
            DateTimePicker2.Value = DateTime.Now.AddDays(1)

            Dim _dt_action As New DataTable

            ' Only active actions tied to this form are listed, in their action_order sequence.
            _cmd_customer.CommandText = "select action_name from merchant_action where action_active = 1 and action_form = 'BitacoraFacturacion' order by action_order;"
            _dt_action = _GetDataTable(_cmd_customer)

            With ActionMerchantCB
                .DataSource = _dt_action
                .DisplayMember = "action_name"
                .ValueMember = "action_name"
                .SelectedIndex = 0
            End With

            Dim ls_facturado As New List(Of String)
            ls_facturado.Add("--Todos--")
            ls_facturado.Add("FACTURADO")
            ls_facturado.Add("POR FACTURAR")

            ' This is a plain string list, so each selected item is the text itself.
            cmbEnviadoAF.DataSource = ls_facturado
            cmbEnviadoAF.SelectedIndex = 0

        Catch ex As Exception
            RadMessageBox.Show(ex.Message, "Aviso", MessageBoxButtons.OK, RadMessageIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' The click only forwards to the search routine, and passes it no arguments.
    ''' </summary>
    Private Sub BtnBuscar_Click(sender As Object, e As EventArgs) Handles BtnBuscar.Click
        _SearchWarehouseDeliveryOrderList()
    End Sub

End Class
