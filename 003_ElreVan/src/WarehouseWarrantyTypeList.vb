''' <summary>
''' Asks for the warranty type (1 to 6, in list order), comments and tracking number. Aceptar with a type
''' chosen writes them to WarehouseDeliveryOrderList; any other close leaves its fields unchanged.
''' </summary>
Public Class WarehouseWarrantyTypeList

    ''' <summary>
    ''' The default instance is shown again for each run: the last run's answer (Mono keeps DialogResult) is not reused.
    ''' </summary>
    Private Sub WarehouseWarrantyTypeList_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Visible Then Me.DialogResult = System.Windows.Forms.DialogResult.None
    End Sub

    Private Sub WarehouseWarrantyTypeList_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Me.DialogResult = System.Windows.Forms.DialogResult.OK AndAlso WarrantyTypeCB.SelectedIndex >= 0 Then
            WarehouseDeliveryOrderList.warranty_type_id = WarrantyTypeCB.SelectedIndex + 1
            WarehouseDeliveryOrderList.warranty_comments = CommentsTxt.Text
            WarehouseDeliveryOrderList.warranty_tracking_number = TrackingNumberTxt.Text
        End If
    End Sub
End Class
