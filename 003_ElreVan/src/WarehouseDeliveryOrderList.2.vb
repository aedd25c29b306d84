Imports Telerik.WinControls.UI
Imports MySqlConnector

Partial Public Class WarehouseDeliveryOrderList
    Inherits RadForm

    Private Sub WarehouseDeliveryOrderList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Turns off the framework's cross-thread check, so controls touched from another thread do
        ' not raise InvalidOperationException.
        Control.CheckForIllegalCrossThreadCalls = False

        ' cargar combos
        Dim _cmd As New MySqlCommand
        Dim _dt As New DataTable

        ' The placeholder row carries id 0 next to real suppliers. UNION also drops duplicate
        ' rows, and ORDER BY 2 sorts both parts together by supplier name.
        _cmd.CommandText = "SELECT 0 as 'supplier_id', '--Elija una opcion--' as 'supplier_name' UNION " &
            "SELECT supplier_id, supplier_name FROM supplier WHERE active = 1 ORDER BY 2"
        _dt = _GetDataTable(_cmd)
        With SupplierIdLB
            .DataSource = _dt
            .DisplayMember = "supplier_name"
            .ValueMember = "supplier_id"
            .SelectedIndex = 0
        End With

        Dim _cmdC As New MySqlCommand
        Dim _dtC As New DataTable
        With _cmdC
            ' Lists only customers with sale orders of type 1 added since one month before today.
            ' GROUP BY customer_name gives one row per name.
            .CommandText = "SELECT 0 AS 'customer_id', '--Todos--' AS 'customer_name' UNION " &
                       "SELECT customer_id,customer_name FROM v_getSaleOrderHeaderList " &
                       "WHERE 1=1 AND (sale_order_type_id = 1) AND (date_add>=CURDATE() + INTERVAL '-1' MONTH) " &
                       "GROUP BY customer_name ORDER BY 2;"
        End With
        _dtC = _GetDataTable(_cmdC)
        With CustomerIdLB
            .DataSource = _dtC
            .DisplayMember = "customer_name"
            .ValueMember = "customer_id"
            .SelectedIndex = 0
        End With

        Dim _dtSt As New DataTable
        ' Reuses the same command object; only CommandText changes before each _GetDataTable call,
        ' so the queries run one after another.
        With _cmdC
            .CommandText = "SELECT 0 AS 'sale_order_status_id', '--Todos--' AS 'status_name' UNION " &
                        "SELECT sale_order_status_id,status_name FROM sale_order_status " &
                        "ORDER BY 2;"
        End With
        _dtSt = _GetDataTable(_cmdC)
        With StatusIdLB
            .DataSource = _dtSt
            .DisplayMember = "status_name"
            .ValueMember = "sale_order_status_id"
            .SelectedIndex = 0
        End With

        Dim _dtCSt As New DataTable
        With _cmdC
            .CommandText = "SELECT '--Todos--' AS 'status_name' UNION " &
                       "SELECT status_name FROM sale_mkp_status " &
                       "ORDER BY 1;"
        End With
        _dtCSt = _GetDataTable(_cmdC)
        With ChannelStatusLB
            .DataSource = _dtCSt
            .DisplayMember = "status_name"
            .ValueMember = "status_name"
            .SelectedIndex = 0
        End With

        Dim _dtT As New DataTable
        With _cmdC
            .CommandText = "SELECT 0 AS 'sale_order_type_id', '--Todos--' AS 'order_sale_name' UNION " &
                        "SELECT sale_order_type_id,order_sale_name FROM sale_order_type " &
                        "ORDER BY 2;"
        End With
        _dtT = _GetDataTable(_cmdC)
        With OrderTypeCB
            .DataSource = _dtT
            .DisplayMember = "order_sale_name"
            .ValueMember = "sale_order_type_id"
            .SelectedIndex = 0
        End With


        Dim _dactions As New DataTable
        With _cmdC
            ' No placeholder row is added here, so index 0 is the first active action for this
            ' form by action_order.
            .CommandText = "select action_name from merchant_action where action_active = 1 and action_form = 'WarehouseDeliveryOrderList' order by action_order;"
        End With
        _dactions = _GetDataTable(_cmdC)
        With ActionMerchantCB
            .DataSource = _dactions
            .DisplayMember = "action_name"
            .ValueMember = "action_name"
            .SelectedIndex = 0
        End With

        Dim _dtaC As New DataTable
        With _cmdC
            .CommandText = "SELECT '--Todos--' AS 'carrier_name' UNION " &
                    "SELECT carrier_name FROM carrier WHERE active = 1 " &
                    "ORDER BY 1;"
        End With
        _dtaC = _GetDataTable(_cmdC)
        With CarrierListLB
            .DataSource = _dtaC
            .DisplayMember = "carrier_name"
            .ValueMember = "carrier_name"
            .SelectedIndex = 0
        End With

        ' fechas
        DateTimePicker1.Value = Date.Now.AddDays(0)
        ' The default date range runs from now to the same time tomorrow.
        DateTimePicker2.Value = Date.Now.AddDays(1)

    End Sub
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click

        _SearchWarehouseDeliveryOrderList()

    End Sub

    ''' <summary>
    ''' Enter in the search box searches, as Buscar does.
    ''' </summary>
    Private Sub SearchTxt_KeyPress(sender As Object, e As KeyPressEventArgs) Handles SearchTxt.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) Then
            ' Marks the key as handled, so the text box does not process the Enter character any
            ' further.
            e.Handled = True
            _SearchWarehouseDeliveryOrderList()
        End If
    End Sub
End Class
