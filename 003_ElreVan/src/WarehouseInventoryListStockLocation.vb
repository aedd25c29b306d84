Imports MySqlConnector

''' <summary>
''' Stock of one product (product_id, set by the caller before ShowDialog) in each location.
''' </summary>
Public Class WarehouseInventoryListStockLocation
    Public product_id As Integer

    Private Sub WarehouseInventoryListStockLocation_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim cmd As New MySqlCommand("SELECT warehouse_name, location_name, quantity FROM mu_v_product_to_location WHERE product_id = @product_id ORDER BY warehouse_name, location_name")
        cmd.Parameters.AddWithValue("@product_id", product_id)
        DataGridView1.DataSource = _GetDataSet(cmd, "ds_stock_location").Tables(0)
    End Sub

    ''' <summary>
    ''' The caller sets product_id on the default instance each time: a closed window is a new one next time.
    ''' </summary>
    Private Sub WarehouseInventoryListStockLocation_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub
End Class
