' Colours the delivery order grid by row status, ticks or unticks every row, exports the ticked
' rows to a semicolon-separated text file, and opens a detail dialog from a double-clicked order
' cell. Formatting only does work when column 1 is painted, and then sets the style of other cells
' in that row. The "chk" column is the state these parts share: the two links write it and the
' export reads it. Option Compare Text makes the status string comparisons below case-insensitive.
Option Compare Text
Imports MerchantBLLWinForm
Imports Telerik.WinControls

Imports MerchantBLLWPF
Imports System.Data.SqlClient


Partial Public Class WarehouseDeliveryOrderList
    Inherits Telerik.WinControls.UI.RadForm

    Private Sub DataGridView1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DataGridView1.CellFormatting

        ' RowIndex is -1 for header cells, which have no row to read.
        If e.RowIndex >= 0 Then
            ' mediation status
            If e.ColumnIndex = 1 Then
                ' When the bound data has no mediation_status column, the order cell keeps
                ' whatever colour it already has.
                If DataGridView1.Columns("mediation_status") Is Nothing Then

                Else
                    ' Convert.ToString turns DBNull into an empty string, so a null status falls
                    ' through to white. Under Option Compare Text, "Claim_Opened" matches the
                    ' first branch too.
                    Dim mediation_status As String = Convert.ToString(DataGridView1.Rows(e.RowIndex).Cells("mediation_status").Value)
                    If mediation_status = "claim_opened" Or mediation_status = "dispute_opened" Then
                        DataGridView1.Rows(e.RowIndex).Cells("sale_order_id").Style.BackColor = Color.IndianRed
                    ElseIf mediation_status = "claim_closed" Or mediation_status = "dispute_closed" Then
                        DataGridView1.Rows(e.RowIndex).Cells("sale_order_id").Style.BackColor = Color.LightYellow
                    ElseIf mediation_status = "return_opened" Or mediation_status = "return_closed" Then
                        DataGridView1.Rows(e.RowIndex).Cells("sale_order_id").Style.BackColor = Color.LightSkyBlue
                    Else
                        DataGridView1.Rows(e.RowIndex).Cells("sale_order_id").Style.BackColor = Color.White
                    End If
                End If

                ' A null flag and any value other than "1" both give white. Setting white
                ' explicitly clears a colour left from an earlier value in the same cell.
                If IsDBNull(DataGridView1.Rows(e.RowIndex).Cells("flag_package_quantity").Value) Then
                    DataGridView1.Rows(e.RowIndex).Cells("quantity").Style.BackColor = Color.White
                Else
                    If (DataGridView1.Rows(e.RowIndex).Cells("flag_package_quantity").Value = "1") Then
                        DataGridView1.Rows(e.RowIndex).Cells("quantity").Style.BackColor = Color.BlueViolet
                    Else
                        DataGridView1.Rows(e.RowIndex).Cells("quantity").Style.BackColor = Color.White
                    End If

                End If

                If DataGridView1.Columns("is_kit") Is Nothing Then

                Else
                    If IsDBNull(DataGridView1.Rows(e.RowIndex).Cells("is_kit").Value) Then

                    Else
                        ' Only 1 marks a kit line in Beige on both the sku and name cells. Any
                        ' other number, such as 0 or 2, resets both cells to white.
                        Select Case CInt(DataGridView1.Rows(e.RowIndex).Cells("is_kit").Value)
                            Case 1
                                DataGridView1.Rows(e.RowIndex).Cells("seller_sku").Style.BackColor = Color.Beige
                                DataGridView1.Rows(e.RowIndex).Cells("product_name").Style.BackColor = Color.Beige
                            Case Else
                                DataGridView1.Rows(e.RowIndex).Cells("seller_sku").Style.BackColor = Color.White
                                DataGridView1.Rows(e.RowIndex).Cells("product_name").Style.BackColor = Color.White
                        End Select
                    End If
                End If

                'highlight item count above one for these customers
                If DataGridView1.Rows(e.RowIndex).Cells("customer_id").Value = "27" Or DataGridView1.Rows(e.RowIndex).Cells("customer_id").Value = "87" Or DataGridView1.Rows(e.RowIndex).Cells("customer_id").Value = "86" Then

                    ' This applies only to the three customer ids above. For them, a count of 2
                    ' turns OrangeRed and a count of 1 stays white. Every other customer gets
                    ' white.
                    If DataGridView1.Rows(e.RowIndex).Cells("count_items").Value > 1 Then
                        DataGridView1.Rows(e.RowIndex).Cells("count_items").Style.BackColor = Color.OrangeRed
                    Else
                        DataGridView1.Rows(e.RowIndex).Cells("count_items").Style.BackColor = Color.White
                    End If
                Else
                    DataGridView1.Rows(e.RowIndex).Cells("count_items").Style.BackColor = Color.White
                End If

            End If

        End If
    End Sub

    ''' <summary>
    ''' Ticks every row; Exportar and the actions work on the ticked rows.
    ''' </summary>
    Private Sub LinkSelectAll_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkSelectAll.LinkClicked
        ' Rows.Count includes every row in the grid, not only the rows scrolled into view.
        For i As Integer = 0 To DataGridView1.Rows.Count - 1
            DataGridView1.Rows(i).Cells("chk").Value = True
        Next
    End Sub

    Private Sub LinkUnselectAll_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkUnselectAll.LinkClicked
        For i As Integer = 0 To DataGridView1.Rows.Count - 1
            DataGridView1.Rows(i).Cells("chk").Value = False
        Next
    End Sub

    ''' <summary>
    ''' Writes the ticked rows' visible columns, ";"-separated under a header line (empty cells as NA), to
    ''' C:\MerchantExportCH\salidas_<month><day><minute>.txt and opens the folder.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        ' The time is taken once, so the month, day and minute in the file name come from one
        ' instant. They are joined without padding: 5 March at 09:07 gives salidas_357.txt.
        ' CreateText overwrites an existing file, so a second export in the same minute of the
        ' same day replaces the first.
        Dim _now As DateTime = DateTime.Now
        ' Where keeps collection order, so the export follows the columns' index order rather than
        ' the order shown on screen.
        Dim columns = DataGridView1.Columns.Cast(Of DataGridViewColumn)().Where(Function(c) c.Visible).ToList()
        Using file As System.IO.StreamWriter = System.IO.File.CreateText(clsRutas.Local("C:\MerchantExportCH\salidas_" & _now.Month & _now.Day & _now.Minute & ".txt"))
            ' Semicolons are stripped from the names so that every line has the same number of
            ' fields.
            file.WriteLine(String.Join(";", columns.Select(Function(c) c.Name.Replace(";", ""))))
            For Each row As DataGridViewRow In DataGridView1.Rows
                If row.Cells("chk").Value Then
                    ' DBNull and Nothing become NA. CR and LF are removed so each grid row stays
                    ' on one text line, and semicolons are removed so a value cannot add a field.
                    file.WriteLine(String.Join(";", columns.Select(Function(c) If(IsDBNull(row.Cells(c.Index).Value) OrElse IsNothing(row.Cells(c.Index).Value), "NA",
                        row.Cells(c.Index).Value.ToString().Replace(vbCr, "").Replace(vbLf, "").Replace(";", "")))))
                End If
            Next
        End Using
        ' The message comes first, so the folder opens only after the user dismisses it.
        MsgBox("Se exporto correctamente")
        clsRutas.Abre("C:\MerchantExportCH")
    End Sub

    ''' <summary>
    ''' A double click on the order (column 2) opens its detail window filled from the row, as the sales log does:
    ''' the kit tab only for a kit line, the cart tab only for an order of more than one item.
    ''' </summary>
    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        ' Only column index 2 opens the detail window; a double click anywhere else does nothing.
        If e.ColumnIndex <> 2 Then Exit Sub
        Dim row As DataGridViewRow = DataGridView1.CurrentRow
        ' Returns the cell's text, or the given fallback when the value is DBNull. A per-field
        ' fallback such as "0" keeps the numeric fields parseable.
        Dim cell = Function(name As String, empty As String) If(IsDBNull(row.Cells(name).Value), empty, row.Cells(name).Value.ToString())
        SaleOrderDetailForm.SaleOrderDetailIdLBL.Text = cell("sale_order_detail_id", "")
        SaleOrderDetailForm.CustomerIdLBL.Text = cell("customer_id", "")
        SaleOrderDetailForm.ProductNameTxt.Text = cell("product_name", "")
        SaleOrderDetailForm.SaleOrderStatusIdTxt.Text = cell("sale_order_status_id", "")
        SaleOrderDetailForm.SaleOrderStatusNameTxt.Text = cell("status_name", "")
        SaleOrderDetailForm.PaymentNameTxt.Text = cell("shipping_recipient", "NA")
        SaleOrderDetailForm.ShippingIdNumberTxt.Text = cell("shipping_id_number", "0")
        SaleOrderDetailForm.SODateAddTxt.Text = cell("date_add", "")
        SaleOrderDetailForm.ProductIdTXT.Text = cell("product_id", "")
        SaleOrderDetailForm.SellerSkuTxt.Text = cell("seller_sku", "")
        SaleOrderDetailForm.SupplierNameTxt.Text = cell("supplier_name", "")
        SaleOrderDetailForm.QuantityTxt.Text = cell("quantity", "")
        SaleOrderDetailForm.SupplierIdTxt.Text = cell("supplier_id", "")
        SaleOrderDetailForm.ProductAvgCostTxt.Text = cell("product_avg_cost", "0")
        SaleOrderDetailForm.ReferenceOrderTxt.Text = cell("reference_order_number", "")
        SaleOrderDetailForm.ChannelTxt.Text = cell("customer_name", "")
        SaleOrderDetailForm.CarrierTxt.Text = cell("carrier_name", "")
        SaleOrderDetailForm.TrackingNumberTxt.Text = cell("tracking_number", "")
        SaleOrderDetailForm.ShippingStatus.Text = cell("shipping_status", "")
        ' is_kit "1" yields 1; null or any other value yields 0. The label then decides whether
        ' TabPage2 is removed.
        SaleOrderDetailForm.isKitLBL.Text = If(cell("is_kit", "0") = "1", 1, 0)
        If SaleOrderDetailForm.isKitLBL.Text = "0" Then SaleOrderDetailForm.MainTab.TabPages.RemoveByKey("TabPage2")
        ' A null count falls back to "0". A count of 3 gives 1 and keeps TabPage3, while 1 gives 0
        ' and removes it.
        SaleOrderDetailForm.isCartLBL.Text = If(CInt(cell("count_items", "0")) > 1, 1, 0)
        If SaleOrderDetailForm.isCartLBL.Text = "0" Then SaleOrderDetailForm.MainTab.TabPages.RemoveByKey("TabPage3")
        SaleOrderDetailForm.SaleOrderIdTxt.Text = cell("sale_order_id", "")
        ' ShowDialog blocks this handler until the detail window is closed.
        SaleOrderDetailForm.ShowDialog()
    End Sub
End Class
