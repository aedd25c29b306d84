' Lets the user pick a new payment method for a sale order. The load handler fills the drop-down
' from the payment list table. The button then writes the chosen id to the order header, copies
' the chosen name onto the detail form and closes this form.
Imports MySqlConnector

Public Class SaleOrderDetailChangePayForm
    Private Sub SaleOrderDetailChangePayForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim cmd = New MySqlCommand()
        Dim ds As DataSet
        cmd.CommandText = "SELECT payment_id,payment_name FROM sale_order_payment_list order by payment_name"
        ds = _GetDataSet(cmd, "ds_list")
        With NewPaymentForm
            .DataSource = ds.Tables(0)
            .DisplayMember = "payment_name"
            .ValueMember = "payment_id"
            .SelectedIndex = 0
        End With
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim myCmd = New MySqlCommand()
        Dim rowID As Integer
        Dim newPay As String
        rowID = CInt(SaleOrderIDTxt.Text)
        newPay = CStr(NewPaymentForm.SelectedValue)
        ' Any nonzero id counts as true here, and an id of zero falls to the warning branch.
        If rowID Then
            myCmd.CommandText = "UPDATE sale_order_header SET payment_id = @payment_id WHERE sale_order_id = " & rowID
            myCmd.Parameters.AddWithValue("@payment_id", newPay)
            _InsertUpdateData(myCmd)
            ' Copies the displayed payment name to the detail form so it matches the saved id
            ' without a new query.
            SaleOrderDetailForm.PaymentNameTxt.Text = NewPaymentForm.Text
            Me.Dispose()
        Else
            MsgBox("No se seleccino un pedido de venta", vbInformation, "Aviso")
        End If
    End Sub
End Class
