''' <summary>
''' Detail of one sale order line. Its callers fill the boxes through the default instance and remove
''' the kit (TabPage2) or cart (TabPage3) tab of MainTab when they don't apply.
''' </summary>
Public Class SaleOrderDetailForm

    Public Sub _loadReturnLabels()
        Throw New NotImplementedException("Pending: SaleOrderDetailForm return labels")
    End Sub

    Public Sub _loadWarrantyLabels()
        Throw New NotImplementedException("Pending: SaleOrderDetailForm warranty labels")
    End Sub

    ''' <summary>
    ''' The default instance is opened again for the next order: both tabs are back for its caller to remove.
    ''' </summary>
    Private Sub SaleOrderDetailForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        MainTab.TabPages.Clear()
        MainTab.TabPages.AddRange({TabPage2, TabPage3})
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
