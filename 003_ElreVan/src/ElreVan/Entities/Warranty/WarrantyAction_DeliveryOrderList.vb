' Turns one selected delivery-order grid row into warranty records through ModelSales. FillVars
' copies the order, detail and product ids into fields, and the other methods read those fields,
' so it must run first. The complete path creates one warranty for the order. The partial and kit
' paths open a ProductWarranty_detail dialog and create one warranty per row the user picks. The
' spare-parts path updates the order's warranty data with a tracking number, and every path then
' sets the order and detail to status 18.
Imports ElreVan.ElreVan.Entities.Warranty

Namespace ElreVan.Entities.Warranty

    Public Class WarrantyAction_DeliveryOrderList
        Private _sale_order_id As String
        Private _sale_order_detail_id As String
        Private _product_id As String
        ''' <summary>
        ''' Holds the last warranty number returned by ModelSales. Zero is treated as no warranty
        ''' created, and the partial paths overwrite it for each selected row.
        ''' </summary>
        Private _sale_order_warranty_id As Integer

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Cells are looked up by column name, so the grid must contain sale_order_id,
        ''' sale_order_detail_id and product_id columns.
        ''' </summary>
        Public Sub FillVars(allDataGrid As Windows.Forms.DataGridView, row As Integer)
            _sale_order_id = allDataGrid.Rows(row).Cells("sale_order_id").Value
            _sale_order_detail_id = allDataGrid.Rows(row).Cells("sale_order_detail_id").Value
            _product_id = allDataGrid.Rows(row).Cells("product_id").Value
        End Sub

        Public Sub CompleteWarranty(warranty_type_id As String, warranty_comments As String)
            ' The current user id is read from the text of the main window's label.
            _sale_order_warranty_id = ModelSales._CreateSaleOrderWarrantyComplete(_sale_order_id, warranty_type_id, warranty_comments, MDIParent1.UserID_lbl.Text)

            If _sale_order_warranty_id <> 0 Then
                MsgBox("Se creo garantia con el numero: " & _sale_order_warranty_id, MsgBoxStyle.Information, "Aviso")
                ModelSales._updSaleOrderStatus(_sale_order_id, _sale_order_detail_id, 18)
            End If
        End Sub
        Public Sub PartialWarranty(warranty_type_id As String, warranty_comments As String)
            Dim productos_a_cambiar As New ProductWarranty_detail
            productos_a_cambiar.product_id = _product_id
            productos_a_cambiar.sale_order_id = _sale_order_id
            productos_a_cambiar.warranty_type_id = warranty_type_id
            productos_a_cambiar.warranty_comments = warranty_comments
            productos_a_cambiar.warranty_user_id = MDIParent1.UserID_lbl.Text
            productos_a_cambiar.ShowDialog()
            ' The selected table is kept before Dispose. The create call reads order, detail,
            ' quantity, type, comments and user from each row rather than from this method's
            ' arguments.
            Dim productos = productos_a_cambiar.productos_seleccinados
            productos_a_cambiar.Dispose()
            For Each line_pro As DataRow In productos.Rows

                _sale_order_warranty_id = ModelSales._CreateSaleOrderWarrantyPartial(line_pro("var_sale_order_origen_warranty_id").ToString(), line_pro("var_sale_order_detail_origen_warranty_id").ToString(), line_pro("var_quantity_detail").ToString(), line_pro("var_warranty_type_id").ToString(), line_pro("var_comments_warranty").ToString(), line_pro("var_user_warranty_id").ToString())

                If _sale_order_warranty_id <> 0 Then
                    MsgBox("Se creo garantia con el numero: " & _sale_order_warranty_id, MsgBoxStyle.Information, "Aviso")
                    ' The status update uses the fields, so it repeats for the same order and
                    ' detail once for each row that yields a warranty.
                    ModelSales._updSaleOrderStatus(_sale_order_id, _sale_order_detail_id, 18)
                End If
            Next
        End Sub

        Public Sub PartialKitWarranty(warranty_type_id As String, warranty_comments As String)
            Dim productos_a_cambiar As New ProductWarranty_detail
            productos_a_cambiar.product_id = _product_id
            productos_a_cambiar.sale_order_id = _sale_order_id
            productos_a_cambiar.warranty_type_id = warranty_type_id
            productos_a_cambiar.warranty_comments = warranty_comments
            productos_a_cambiar.warranty_user_id = MDIParent1.UserID_lbl.Text
            productos_a_cambiar.ShowDialog()
            Dim productos = productos_a_cambiar.productos_seleccinados
            productos_a_cambiar.Dispose()
            For Each line_pro As DataRow In productos.Rows

                ' Works like the partial path, but each row also passes its kit product id.
                _sale_order_warranty_id = ModelSales._CreateSaleOrderWarrantyPartialKit(line_pro("var_sale_order_origen_warranty_id").ToString(), line_pro("var_sale_order_detail_origen_warranty_id").ToString(), line_pro("var_quantity_detail").ToString(), line_pro("var_warranty_type_id").ToString(), line_pro("var_comments_warranty").ToString(), line_pro("var_user_warranty_id").ToString(), line_pro("var_kit_product_id").ToString())

                If _sale_order_warranty_id <> 0 Then
                    MsgBox("Se creo garantia con el numero: " & _sale_order_warranty_id, MsgBoxStyle.Information, "Aviso")
                    ModelSales._updSaleOrderStatus(_sale_order_id, _sale_order_detail_id, 18)
                End If
            Next
        End Sub


        Public Sub RefaccionesWarranty(warranty_type_id As String, warranty_comments As String, warranty_tracking_number As String)
            ' No warranty number comes back here, so the status is set without any check after the
            ' update.
            ModelSales._updSaleOrderWarranty(_sale_order_id, warranty_type_id, warranty_comments, warranty_tracking_number)
            ModelSales._updSaleOrderStatus(_sale_order_id, _sale_order_detail_id, 18)
        End Sub
    End Class

End Namespace
