''' <summary>
''' Result log of the warehouse and invoicing actions: one row per order (order, status, detail) in
''' DataGridView1, and the totals of the run.
''' </summary>
Public Class WarehouseDeliveryOrderListLog

End Class
