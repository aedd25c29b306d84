' Lets the user pick a warehouse. On load it fills WarehouseIdCB from mu_v_locationinfo. The
' button then copies the chosen location id into the shared warehouse_id of
' WarehouseDeliveryOrderList and PurchaseSaleOrderList, and disposes the form.
Imports MySqlConnector
Public Class DropshippingWarehouseList
    Private Sub DropshippingWarehouseList_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim cmd As New MySqlCommand
        ' Only location types 1 and 3 are listed, and ORDER BY 2 sorts them by the combined
        ' "reference/name" label shown in the combo box.
        cmd.CommandText = "SELECT a.location_id, CONCAT(a.reference,'/',a.location_name) as location_ref_name FROM mu_v_locationinfo AS a WHERE a.location_type_id  IN (1,3) ORDER BY 2;"
        Dim ds As DataSet = _GetDataSet(cmd, "ds_warehouse_list")

        With WarehouseIdCB
            .DataSource = ds.Tables(0)
            .DisplayMember = "location_ref_name"
            .ValueMember = "location_id"
            .SelectedIndex = 0
        End With
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Dim WarehouseId As String = WarehouseIdCB.SelectedValue.ToString
        WarehouseDeliveryOrderList.warehouse_id = CInt(WarehouseId)
        PurchaseSaleOrderList.warehouse_id = CInt(WarehouseId)
        Me.Dispose()
    End Sub
End Class
