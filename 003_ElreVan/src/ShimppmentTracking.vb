' Shows the tracking history of one shipment in a read-only grid, looked up by the public
' tracking_number field that a caller sets before the form loads. The Load handler calls
' _loadShimppmentTracking. That method clears the grid and runs a parameterized query. It then
' either reports no results or defines five columns and binds the rows to them.
Option Compare Text
Imports MySqlConnector
Public Class ShimppmentTracking

    Public tracking_number As String

    Public Sub ShimppmentTracking_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Loading is skipped only when the number is exactly a single space.
        If Not (tracking_number = " ") Then
            _loadShimppmentTracking()
        End If

    End Sub

    Public Sub _loadShimppmentTracking()
        Dim sqlCon As New MySqlCommand
        ' Clearing first means a search with no rows leaves an empty grid rather than the previous
        ' results.
        DataGridView1.Columns.Clear()
        DataGridView1.DataSource = Nothing

        ' Rows are sorted descending by the table's sixth column, chosen by position, so
        ' reordering the table's columns changes the sort.
        sqlCon.CommandText = "select * from sale_order_tracking_history WHERE tracking_number = @tracking_number ORDER BY 6 desc"
        sqlCon.Parameters.AddWithValue("@tracking_number", tracking_number)

        Dim ds_tracking = ModelMain._GetDataSet(sqlCon, "ds_tracking")
        Dim i As Integer = ds_tracking.Tables(0).Rows.Count

        If i <= 0 Then
            MsgBox("Sin resultados en la búsqueda")
            Exit Sub
        End If
        ' With auto-generation off, only these five columns appear even though select * returns
        ' every column, and each DataPropertyName must match a result column name.
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.ColumnCount = 5

        DataGridView1.Columns(0).Name = "sale_order_id"
        DataGridView1.Columns(0).HeaderText = "#SO_ID"
        DataGridView1.Columns(0).DataPropertyName = "sale_order_id"
        DataGridView1.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
        DataGridView1.Columns(0).ReadOnly = True

        DataGridView1.Columns(1).Name = "carrier_name"
        DataGridView1.Columns(1).HeaderText = "Paqueteria"
        DataGridView1.Columns(1).DataPropertyName = "carrier_name"
        DataGridView1.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
        DataGridView1.Columns(1).ReadOnly = True

        DataGridView1.Columns(2).Name = "tracking_number"
        DataGridView1.Columns(2).HeaderText = "TrackingNumber"
        DataGridView1.Columns(2).DataPropertyName = "tracking_number"
        DataGridView1.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
        DataGridView1.Columns(2).ReadOnly = True

        DataGridView1.Columns(3).Name = "status_name"
        DataGridView1.Columns(3).HeaderText = "Status"
        DataGridView1.Columns(3).DataPropertyName = "status_name"
        DataGridView1.Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
        DataGridView1.Columns(3).ReadOnly = True

        DataGridView1.Columns(4).Name = "date_tracking"
        DataGridView1.Columns(4).HeaderText = "Fecha"
        DataGridView1.Columns(4).DataPropertyName = "date_tracking"
        DataGridView1.Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
        DataGridView1.Columns(4).ReadOnly = True

        ' Binding comes after the columns are defined so that the rows fill them.
        DataGridView1.DataSource = ds_tracking.Tables(0)

    End Sub
End Class
