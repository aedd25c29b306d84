Option Compare Text
Imports MerchantBLLWinForm
Imports Telerik.WinControls

Imports MerchantBLLWPF
Imports System.Data.SqlClient


Partial Public Class WarehouseDeliveryOrderList
    Inherits Telerik.WinControls.UI.RadForm

    Private Sub DataGridView1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DataGridView1.CellFormatting

        ' Header rows have index -1 and are skipped. All row colouring runs only while column 1 is
        ' formatted, so it happens once per row rather than once per cell.
        If e.RowIndex >= 0 Then
            ' mediation status
            If e.ColumnIndex = 1 Then
                If DataGridView1.Columns("mediation_status") Is Nothing Then

                Else
                    Dim mediation_status As String = DataGridView1.Rows(e.RowIndex).Cells("mediation_status").Value
                    ' Option Compare Text makes these comparisons case-insensitive, so
                    ' "Claim_Opened" also matches.
                    If mediation_status = "claim_opened" Or mediation_status = "dispute_opened" Then
                        DataGridView1.Rows(e.RowIndex).Cells("sale_order_id").Style.BackColor = Color.IndianRed
                    ElseIf mediation_status = "claim_closed" Or mediation_status = "dispute_closed" Then
                        DataGridView1.Rows(e.RowIndex).Cells("sale_order_id").Style.BackColor = Color.LightYellow
                    ElseIf mediation_status = "return_opened" Or mediation_status = "return_closed" Then
                        DataGridView1.Rows(e.RowIndex).Cells("sale_order_id").Style.BackColor = Color.LightSkyBlue
                    Else
                        ' Every outcome sets a colour, White included, so a row that stops
                        ' matching loses its earlier highlight.
                        DataGridView1.Rows(e.RowIndex).Cells("sale_order_id").Style.BackColor = Color.White
                    End If
                End If

                ' flag_package_quantity has no column check, so the grid must include it. A null
                ' value is treated as unflagged.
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
                    ' A null is_kit leaves both cells' colours as they were.
                    If IsDBNull(DataGridView1.Rows(e.RowIndex).Cells("is_kit").Value) Then

                    Else
                        ' Only 1 marks a kit. 0 or any other number sets White.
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

                    ' For example, 2 items turns the cell OrangeRed, while 1 or 0 stays White.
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
End Class
