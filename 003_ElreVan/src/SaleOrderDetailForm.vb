''' <summary>
''' Detail of one sale order line. Its callers fill the boxes through the default instance and remove
''' the kit (TabPage2) or cart (TabPage3) tab of MainTab when they don't apply.
''' </summary>
Public Class SaleOrderDetailForm

    ''' <summary>
    ''' Lists the shown order's return labels: the returns recorded with them (GeneralCarrier.CreaDevolucion).
    ''' </summary>
    Public Sub _loadReturnLabels()
        _loadLabels("Guias de Retorno", "SELECT d.trackingNumber_return AS tracking_number, d.carrierName_return AS carrier_name, d.date_created FROM return_header h JOIN return_detail d ON d.id_return = h.id WHERE h.sale_order_id = @sale_order_id ORDER BY d.id DESC")
    End Sub

    ''' <summary>
    ''' Lists the shown order's warranty labels: its label rows of type 3 (SP_Creator_RegisterGuides).
    ''' </summary>
    Public Sub _loadWarrantyLabels()
        _loadLabels("Guias de Garantia", "SELECT tracking_number, carrier_name, service_type, shipment_cost, date_created FROM shipping_label_info WHERE sale_order_id = @sale_order_id AND shipment_type = 3 ORDER BY shipping_label_info_id DESC")
    End Sub

    Private Sub _loadLabels(title As String, sql As String)
        Dim cmd As New MySqlConnector.MySqlCommand(sql)
        cmd.Parameters.AddWithValue("@sale_order_id", SaleOrderIdTxt.Text)
        LabelsBox.Text = title
        LabelsGrid.DataSource = ModelMain._GetDataSet(cmd, "labels").Tables(0)
    End Sub

    ''' <summary>
    ''' The label windows read the order and product from their hidden labels; the warranty one also takes
    ''' the package's sizes, those of the shown product. The two that close themselves by Dispose are not
    ''' modal (see ChangePaymentBtn_Click), and the others open the same way.
    ''' </summary>
    Private Sub ShippingLabelBtn_Click(sender As Object, e As EventArgs) Handles ShippingLabelBtn.Click
        ShippmentList.SaleOrderIdLbl.Text = SaleOrderIdTxt.Text
        ShippmentList.ProductIdLbl.Text = ProductIdTXT.Text
        ShippmentList.Show(Me)
    End Sub

    Private Sub WarrantyLabelBtn_Click(sender As Object, e As EventArgs) Handles WarrantyLabelBtn.Click
        Dim cmd As New MySqlConnector.MySqlCommand("SELECT weight, length, height, width FROM product WHERE product_id = @product_id")
        cmd.Parameters.AddWithValue("@product_id", ProductIdTXT.Text)
        Dim product As DataRow = ModelMain._GetDataTable(cmd).Rows(0)
        ShipmentWarranty.SaleOrderIdLbl.Text = SaleOrderIdTxt.Text
        ShipmentWarranty.ProductIdLbl.Text = ProductIdTXT.Text
        ShipmentWarranty.WarrantyWeightTxt.Text = product("weight").ToString
        ShipmentWarranty.WarrantyLengthTxt.Text = product("length").ToString
        ShipmentWarranty.WarrantyHeightTxt.Text = product("height").ToString
        ShipmentWarranty.WarrantyWidthTxt.Text = product("width").ToString
        ShipmentWarranty.Show(Me)
    End Sub

    Private Sub ReturnLabelBtn_Click(sender As Object, e As EventArgs) Handles ReturnLabelBtn.Click
        ShippmentReturnList.SaleOrderIdLbl.Text = SaleOrderIdTxt.Text
        ShippmentReturnList.ProductIdLbl.Text = ProductIdTXT.Text
        ShippmentReturnList.Show(Me)
    End Sub

    Private Sub TrackingBtn_Click(sender As Object, e As EventArgs) Handles TrackingBtn.Click
        ShimppmentTracking.tracking_number = TrackingNumberTxt.Text
        ShimppmentTracking.Show(Me)
    End Sub

    ''' <summary>
    ''' The default instance is opened again for the next order: both tabs are back for its caller to remove,
    ''' and the labels listed are this order's.
    ''' </summary>
    Private Sub SaleOrderDetailForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        MainTab.TabPages.Clear()
        MainTab.TabPages.AddRange({TabPage2, TabPage3})
        LabelsGrid.DataSource = Nothing
        LabelsBox.Text = "Guias"
    End Sub

    ''' <summary>
    ''' Opens the payment form for the shown order, owned by this window: it closes itself by Dispose, which
    ''' under Mono leaves a modal owner disabled, so it is not shown modally.
    ''' </summary>
    Private Sub ChangePaymentBtn_Click(sender As Object, e As EventArgs) Handles ChangePaymentBtn.Click
        SaleOrderDetailChangePayForm.SaleOrderIDTxt.Text = SaleOrderIdTxt.Text
        SaleOrderDetailChangePayForm.Show(Me)
    End Sub
End Class
