' Runs the bulk action picked in ActionMerchantCB on each checked row of DataGridView1, after a
' yes/no confirmation. Option Compare Text makes every = and <> between strings in this file
' ignore case, and that covers the action names, the "0" sentinels and the carrier names. Each
' branch reads a row's cells into locals and then calls shared helpers in a set order: stock moves
' through _ProductStockUpdate, status changes through _updSaleOrderStatus, label retrieval, and
' marketplace or carrier calls. Per-row results go to the grid of WarehouseDeliveryOrderListLog.
' Any exception ends the run through one outer handler, and rows handled before it stay changed.
Option Compare Text
Imports System.Data.SqlClient
Imports System.IO
Imports System.Net.Http
Imports System.Text
Imports System.Threading
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Rebar
Imports System.Xml
Imports MerchantBLLWPF.Modelos
Imports ElreVan.ElreVan
Imports MySqlConnector
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports RestSharp
Imports Telerik.WinControls

Partial Public Class WarehouseDeliveryOrderList
    Inherits Telerik.WinControls.UI.RadForm

    ''' <summary>
    ''' Dispatches on the text of the selected action through one If/ElseIf chain, and the first
    ''' matching string wins. Every loop walks all grid rows and acts only where the "chk" cell is
    ''' true. An action string that no named branch matches goes to the final Else, which recognises
    ''' only four status names. Any other value passes through that Else without changing anything
    ''' and still shows the success box. Most branches finish by reloading the grid, so the checkbox
    ''' state is lost after a run.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Try
            Dim msg As Integer

            ' RadMessageBox.Show returns a DialogResult, and 7 is the numeric value of
            ' DialogResult.No. Only an explicit No cancels the run. A Yes goes on to the branch
            ' chosen below.
            msg = RadMessageBox.Show("¿Esta a punto de hacer un cambio masivo en MERCHANT, desea continuar?", "Aviso", MessageBoxButtons.YesNo, RadMessageIcon.Question)
            If msg = 7 Then
                Exit Sub
            End If

            Dim whereis As String
            ' If no item is selected, whereis is Nothing, and VB compares Nothing as an empty
            ' string. No named branch then matches, so the final Else walks the checked rows, its
            ' Select Case matches nothing, and the success box still appears.
            whereis = ActionMerchantCB.SelectedValue
            If whereis = "Garantia" Then
                ' The field is reset before the dialog opens so that the check below can read a
                ' value still at 0 as "nothing chosen". Without the reset, an id left over from an
                ' earlier run would be applied again without asking.
                warranty_type_id = 0
                WarehouseWarrantyTypeList.ShowDialog()
                If warranty_type_id = 0 Then
                    ' In MsgBox the style 0 Or 16 means an OK button with the critical icon.
                    ' Elsewhere in the file, 0 Or 64 means an OK button with the information icon.
                    MsgBox("No se selecciono ningun valor", 0 Or 16, "Error")
                    Exit Sub
                End If
                ' One action object serves all checked rows. It holds no row data until FillVars
                ' loads the current row, so FillVars must run before each warranty call. The
                ' shared fields warranty_comments and warranty_tracking_number are read for every
                ' row, which means all selected rows get the same comments.
                Dim WarehouseWarrantyActionDeliveryOrderList As New Global.ElreVan.ElreVan.Entities.Warranty.WarrantyAction_DeliveryOrderList
                For i As Integer = 0 To DataGridView1.Rows.Count - 1
                    If DataGridView1.Rows(i).Cells("chk").Value Then

                        WarehouseWarrantyActionDeliveryOrderList.FillVars(DataGridView1, i)

                        ' Only ids 3 to 6 do anything. Ids 1 and 2 are empty cases, and any other
                        ' id falls through silently. No log row is written in this branch, so the
                        ' closing success box appears even when nothing was changed.
                        Select Case warranty_type_id
                            Case 3 'Partial warranty
                                WarehouseWarrantyActionDeliveryOrderList.PartialWarranty(warranty_type_id, warranty_comments)
                            Case 4 'Complete warranty
                                WarehouseWarrantyActionDeliveryOrderList.CompleteWarranty(warranty_type_id, warranty_comments)
                            Case 5 'Partial kit warranty
                                WarehouseWarrantyActionDeliveryOrderList.PartialKitWarranty(warranty_type_id, warranty_comments)
                            Case 6 'Refacciones warranty
                                WarehouseWarrantyActionDeliveryOrderList.RefaccionesWarranty(warranty_type_id, warranty_comments, warranty_tracking_number)
                            Case 1 'Pending
                            Case 2 'Sale
                        End Select

                    End If
                Next
                MsgBox("El proceso termino con exito", 0 Or 64, "Aviso")

            ElseIf whereis = "Surtido" Then

                ' The six location values are declared outside the row loop with an initial "0".
                ' Both sub-paths overwrite them from the looked-up location row before passing
                ' them to _ProductStockUpdate, so a value from an earlier row never reaches a
                ' later move.
                Dim WL_c1 As Object = "0"
                Dim WL_c2 As Object = "0"
                Dim WL_c3 As Object = "0"
                Dim WL_c4 As Object = "0"
                Dim WL_c5 As Object = "0"
                Dim WL_c6 As Object = "0"
                Dim ds_location As DataSet

                For i As Integer = 0 To DataGridView1.Rows.Count - 1

                    If DataGridView1.Rows(i).Cells("chk").Value Then

                        Dim sale_order_id As Integer
                        Dim sale_order_detail_id As Integer
                        Dim product_id As Integer
                        Dim quantity_to_move As Integer
                        Dim is_kit As Integer
                        Dim sale_order_type_id As Integer
                        Dim reference_order_number As String
                        Dim seller_sku As String
                        Dim product_name As String
                        Dim supplier_name As String

                        ' Cell values are converted implicitly to the local types. A DBNull in an
                        ' Integer cell such as quantity or is_kit raises an InvalidCastException,
                        ' which the outer handler reports, and the rest of the rows are not
                        ' processed.
                        sale_order_id = DataGridView1.Rows.Item(i).Cells("sale_order_id").Value
                        sale_order_detail_id = DataGridView1.Rows.Item(i).Cells("sale_order_detail_id").Value
                        product_id = DataGridView1.Rows.Item(i).Cells("product_id").Value
                        quantity_to_move = DataGridView1.Rows.Item(i).Cells("quantity").Value
                        is_kit = DataGridView1.Rows.Item(i).Cells("is_kit").Value
                        sale_order_type_id = DataGridView1.Rows.Item(i).Cells("sale_order_type_id").Value
                        reference_order_number = DataGridView1.Rows.Item(i).Cells("reference_order_number").Value
                        seller_sku = DataGridView1.Rows.Item(i).Cells("seller_sku").Value
                        product_name = DataGridView1.Rows.Item(i).Cells("product_name").Value
                        supplier_name = DataGridView1.Rows.Item(i).Cells("supplier_name").Value

                        ' Orders of type 2 look up their location by name, using the
                        ' reference_order_number as that name with a second argument of 0. Only
                        ' the first returned row is used. If the lookup returns no row, "Sin
                        ' stock" is logged and the loop moves to the next row, but the log window
                        ' is not opened on this path.
                        If sale_order_type_id = 2 Then 'Refaccion

                            ds_location = _getLocationIdbyName(reference_order_number, 0)
                            Dim numregs = ds_location.Tables(0).Rows.Count

                            If numregs <= 0 Then
                                Dim msg_row() As String = {sale_order_id, "ERROR", "Sin stock"}
                                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(msg_row)
                            Else

                                ' The first location row gives the target location_id and the six
                                ' c1 to c6 values. All seven are passed to the stock move below,
                                ' so their order here matches the parameter order of
                                ' _ProductStockUpdate.
                                Dim new_location_id As Integer = ds_location.Tables(0).Rows(0)("location_id")

                                WL_c1 = ds_location.Tables(0).Rows(0)("c1")
                                WL_c2 = ds_location.Tables(0).Rows(0)("c2")
                                WL_c3 = ds_location.Tables(0).Rows(0)("c3")
                                WL_c4 = ds_location.Tables(0).Rows(0)("c4")
                                WL_c5 = ds_location.Tables(0).Rows(0)("c5")
                                WL_c6 = ds_location.Tables(0).Rows(0)("c6")

                                ' Stock changes require warehouse_changestock = 1 on the first row
                                ' of the user info. Otherwise Exit Sub ends the whole run at once,
                                ' with no success box and no grid reload. Rows that earlier
                                ' iterations already moved keep their stock and status changes.
                                If ds_userinfo.Tables(0).Rows(0)("warehouse_changestock") = 1 Then
                                    ' Exceptions from the stock move or the status update are
                                    ' logged for the row, and the run continues with the next
                                    ' row.
                                    Try
                                        If new_location_id <> 0 Then
                                            ' The status is set to 6 only after the stock move
                                            ' reports success. A False result becomes an
                                            ' exception, so the catch below logs it and opens the
                                            ' log, and the order keeps its old status. A location
                                            ' id of 0 skips both steps.
                                            If Not _ProductStockUpdate(product_id, quantity_to_move, 3, sale_order_id, sale_order_detail_id, new_location_id, 1, WL_c1, WL_c2, WL_c3, WL_c4, WL_c5, WL_c6) Then Throw New Exception("No se pudo mover el stock")
                                            _updSaleOrderStatus(sale_order_id, sale_order_detail_id, 6)

                                            'Log
                                        Else

                                            'Log

                                        End If
                                    Catch ex As Exception
                                        Dim msg_row() As String = {sale_order_id, "ERROR", ex.Message}
                                        WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(msg_row)
                                        WarehouseDeliveryOrderListLog.Show()
                                    End Try
                                Else
                                    MsgBox("No tiene privilegios para modificar el inventario (warehouse_changestock=0)", 0 Or 64, "Aviso")
                                    Exit Sub
                                End If
                            End If


                        Else
                            Dim new_location_id As Integer = 0 'Normal
                            ' For other order types, _getReturnLocationQuantity supplies the
                            ' locations to draw from as one string. The loop below turns that
                            ' string into one stock move per section.
                            Dim qty As String = _getReturnLocationQuantity(1, product_id, quantity_to_move)
                            ' Each section is read as "location,quantity". For example,
                            ' "12,3|15,2" splits on "|" into two sections, which gives a move of 3
                            ' units from location 12 and then a move of 2 units from location 15.
                            ' Each section overwrites quantity_to_move.
                            Dim sections() As String = qty.Split("|")
                            For Each section In sections
                                Console.WriteLine(section)
                                Dim item_location() As String = section.Split(",")
                                ' A section that is empty or lacks a comma makes CInt or the index
                                ' fail. With no local Try on this path, the outer handler reports
                                ' the error and the remaining rows are skipped.
                                new_location_id = CInt(item_location(0))
                                quantity_to_move = CInt(item_location(1))
                                ' The location details are fetched by id, and row 0 supplies the
                                ' six c values. The stock call's Boolean result is not tested on
                                ' this path, and the status is set to 6 after each section's move.
                                ds_location = _getLocationInfobyId(new_location_id)

                                WL_c1 = ds_location.Tables(0).Rows(0)("c1")
                                WL_c2 = ds_location.Tables(0).Rows(0)("c2")
                                WL_c3 = ds_location.Tables(0).Rows(0)("c3")
                                WL_c4 = ds_location.Tables(0).Rows(0)("c4")
                                WL_c5 = ds_location.Tables(0).Rows(0)("c5")
                                WL_c6 = ds_location.Tables(0).Rows(0)("c6")

                                If new_location_id <> 0 Then
                                    _ProductStockUpdate(product_id, quantity_to_move, 3, sale_order_id, sale_order_detail_id, new_location_id, 1, WL_c1, WL_c2, WL_c3, WL_c4, WL_c5, WL_c6)
                                    _updSaleOrderStatus(sale_order_id, sale_order_detail_id, 6)
                                    'Log
                                Else
                                    'Log
                                End If
                            Next

                        End If

                    End If
                Next

                MsgBox("El proceso termino con exito", 0 Or 64, "Aviso")
                ' Reloads the grid so that rows whose status changed appear with their new state
                ' and cleared checkboxes.
                _SearchWarehouseDeliveryOrderList()


            ElseIf whereis = "Asignar ==> EBOX SPA" Then

                ' Sets up the assignment branch. asignar_warehouse_id chooses the warehouse
                ' searched by _getLocation. new_c1 and new_c2 (1 and 20) are the location
                ' arguments given to _ProductStockUpdate once a send succeeds. The log grid is
                ' cleared so that it shows only this run's rows.
                Dim compra_internacional As String = ""
                Dim WL_c1 As String
                Dim WL_c2 As String
                Dim new_c1 As Integer
                Dim new_c2 As Integer

                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Clear()

                ' This inner test repeats the condition of the enclosing ElseIf, so within this
                ' branch its body always runs and the three values are always set.
                If whereis = "Asignar ==> EBOX SPA" Then
                    asignar_warehouse_id = 1 'EBOX
                    new_c1 = 1
                    new_c2 = 20

                    compra_internacional = ""
                End If

                For i As Integer = 0 To DataGridView1.Rows.Count - 1

                    If DataGridView1.Rows(i).Cells("chk").Value Then

                        Dim sale_order_id As Integer
                        Dim sale_order_detail_id As Integer
                        Dim product_id As Integer
                        Dim quantity_to_move As Integer
                        Dim customer_id As Integer
                        Dim is_kit As Integer
                        Dim reference_order_number As String
                        Dim seller_sku As String
                        Dim product_name As String
                        Dim supplier_name As String
                        Dim shipping_type As String

                        Dim tracking_number As String
                        Dim shipping_recipient As String
                        Dim shipping_id_number As String

                        Dim p_barcode As String
                        Dim kit_combination
                        Dim carrier_name As String
                        Dim shipping_status As String


                        ' Optional cells fall back to defaults when they hold DBNull. Assigning
                        ' the number 0 to a String local gives "0", so a null tracking_number or
                        ' shipping_id_number becomes the text "0", and later tests treat "0" as
                        ' "none".
                        sale_order_id = DataGridView1.Rows.Item(i).Cells("sale_order_id").Value
                        sale_order_detail_id = DataGridView1.Rows.Item(i).Cells("sale_order_detail_id").Value
                        product_id = DataGridView1.Rows.Item(i).Cells("product_id").Value
                        quantity_to_move = DataGridView1.Rows.Item(i).Cells("quantity").Value
                        If Not IsDBNull(DataGridView1.Rows.Item(i).Cells("codebar").Value) Then
                            p_barcode = DataGridView1.Rows.Item(i).Cells("codebar").Value
                        Else
                            p_barcode = ""
                        End If
                        If Not IsDBNull(DataGridView1.Rows.Item(i).Cells("carrier_name").Value) Then
                            carrier_name = DataGridView1.Rows.Item(i).Cells("carrier_name").Value
                        Else
                            carrier_name = ""
                        End If
                        If Not IsDBNull(DataGridView1.Rows.Item(i).Cells("shipping_status").Value) Then
                            shipping_status = DataGridView1.Rows.Item(i).Cells("shipping_status").Value
                        Else
                            shipping_status = ""
                        End If
                        customer_id = DataGridView1.Rows.Item(i).Cells("customer_id").Value
                        If Not IsDBNull(DataGridView1.Rows.Item(i).Cells("shipping_id_number").Value) Then
                            shipping_id_number = DataGridView1.Rows.Item(i).Cells("shipping_id_number").Value
                        Else
                            shipping_id_number = 0
                        End If
                        reference_order_number = DataGridView1.Rows.Item(i).Cells("reference_order_number").Value
                        seller_sku = DataGridView1.Rows.Item(i).Cells("seller_sku").Value
                        product_name = DataGridView1.Rows.Item(i).Cells("product_name").Value
                        supplier_name = DataGridView1.Rows.Item(i).Cells("supplier_name").Value
                        If Not IsDBNull(DataGridView1.Rows.Item(i).Cells("tracking_number").Value) Then
                            tracking_number = DataGridView1.Rows.Item(i).Cells("tracking_number").Value
                        Else
                            ' A null tracking cell becomes "0". Unless customer 111 or 112 later
                            ' reloads it from sale_order_header, the check before sending sees
                            ' "0", and the row ends with the web-service error log instead of a
                            ' send.
                            tracking_number = 0
                        End If

                        If Not IsDBNull(DataGridView1.Rows.Item(i).Cells("shipping_recipient").Value) Then
                            shipping_recipient = DataGridView1.Rows.Item(i).Cells("shipping_recipient").Value
                        Else
                            shipping_recipient = "NA"
                        End If

                        ' With CurrentCultureIgnoreCase, a tracking number beginning with "fla" in
                        ' any case is logged as an error and skipped before any stock check or
                        ' label work.
                        If tracking_number.StartsWith("FLA", StringComparison.CurrentCultureIgnoreCase) Then
                            Dim msg_row() As String = {sale_order_id, "Error", "La guia es FLA."}
                            WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(msg_row)
                            Continue For
                        End If

                        is_kit = DataGridView1.Rows.Item(i).Cells("is_kit").Value
                        kit_combination = DataGridView1.Rows.Item(i).Cells("combination").Value
                        ' When _CanPrint returns False the order is logged as already assigned and
                        ' skipped. This keeps a second run from sending the same order and moving
                        ' its stock twice.
                        If _CanPrint(sale_order_id) = False Then
                            Dim msg_row() As String = {sale_order_id, "Error", "Pedido asignado previamente"}
                            WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(msg_row)
                            Continue For
                        End If
                        Dim ds_location As DataSet
                        Dim ds_kit As DataSet
                        ' Every component of a kit must have stock for its share of the order. The
                        ' amount requested is the component's P_quantity times the ordered
                        ' quantity; for example, a component with P_quantity 2 on an order of 3
                        ' asks _getLocation for 6. The first component without stock stops the
                        ' whole run with Exit Sub, not just this row.
                        If is_kit = 1 Then 'Kit
                            ds_kit = _getKitItems(product_id) 'GettingKitItems
                            If ds_kit.Tables(0).Rows.Count > 0 Then
                                For j As Integer = 0 To ds_kit.Tables(0).Rows.Count - 1 'Checks if kit has stock to assign
                                    ds_location = _getLocation(asignar_warehouse_id, ds_kit.Tables(0).Rows(j)("P_kit_product_id"), ds_kit.Tables(0).Rows(j)("P_quantity") * quantity_to_move)
                                    Dim numregs = ds_location.Tables(0).Rows.Count
                                    If numregs <= 0 Then
                                        Dim msg_row() As String = {sale_order_id, "ERROR", "KIT sin stock"}
                                        WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(msg_row)
                                        WarehouseDeliveryOrderListLog.Show()
                                        Exit Sub
                                    End If
                                Next
                            Else
                                ' A kit whose component list is empty is logged with its order and
                                ' product ids, and the loop moves to the next row.
                                Dim msg_row() As String = {"sale_order_id=" & sale_order_id & ", product_id=" & product_id, "ERROR", "Kit sin componentes definidos."}
                                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(msg_row)
                                Continue For
                            End If
                        Else
                            ds_kit = Nothing
                            ' Non-kit rows need a location that can supply the full quantity. An
                            ' empty result logs "Sin stock" and skips the row. After that test the
                            ' first location row always exists, so WL_c1 is built as
                            ' "reference/location_name" and WL_c2 takes the barcode.
                            ds_location = _getLocation(asignar_warehouse_id, product_id, quantity_to_move)
                            Dim numregs = ds_location.Tables(0).Rows.Count
                            If numregs <= 0 Then
                                Dim msg_row() As String = {sale_order_id, "ERROR", "Sin stock"}
                                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(msg_row)
                                Continue For 'Go to the next sale_order_id
                            End If
                            If ds_location.Tables(0).Rows.Count > 0 Then
                                WL_c1 = ds_location.Tables(0).Rows(0)("reference") & "/" & ds_location.Tables(0).Rows(0)("location_name")
                                WL_c2 = ds_location.Tables(0).Rows(0)("barcode")
                            Else
                                Dim msg_row() As String = {"sale_order_id=" & sale_order_id & ", asignar_warehouse_id=" & asignar_warehouse_id & ", product_id=" & product_id, "ERROR", "Sin ubicacion"}
                                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(msg_row)
                                Continue For
                            End If
                        End If

                        ' "0" is the "no label" sentinel for all three label strings. Each
                        ' customer case below must leave ret_base64 and tracking_number different
                        ' from "0", or the row is not sent.
                        Dim ret_base64 As String = "0"
                        Dim tracking_code_base64 As String = "0"
                        Dim label_base64 As String = "0"
                        Dim carrier_code = "NA"
                        ' A logged-in client is created for every row, whatever the customer. It
                        ' is used after a successful send, for the tracking and status updates of
                        ' customer 27.
                        Dim mercadoLibre As New mdlMercadoLibre
                        mercadoLibre.Login()

                        Select Case customer_id
                            Case 27 'Mercadolibre

                                ' For customer 27, carriers named "to_be_agreed" or "Entrega
                                ' Personal" are refused. ret_base64 stays "0", so the row is also
                                ' logged a second time by the web-service error branch at the end.
                                If carrier_name = "to_be_agreed" Or carrier_name = "Entrega Personal" Then
                                    Dim msg_row() As String = {sale_order_id, "ERROR", "No se puede asignar pedido de entrega personal"}
                                    WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(msg_row)
                                Else
                                    ' _isMultiguia returns the number of labels the order has. A
                                    ' count above 1 makes the code merge them into one document;
                                    ' otherwise the single label is fetched.
                                    Dim num_guias As Integer =
                                    _isMultiguia(sale_order_id, 1)
                                    ' Any exception from the label call is caught and ignored, so
                                    ' a failed label fetch does not end the row. The label_base64
                                    ' value it produces is reset to "0" a few lines below.
                                    Try
                                        label_base64 =
                                        _getMLLabelZPLNew(sale_order_id, sale_order_detail_id, DataGridView1.Rows.Item(i).Cells("shipping_id_number").Value, "", customer_id, product_id, seller_sku, quantity_to_move, carrier_name, tracking_number)
                                    Catch ex2 As Exception

                                    End Try
                                    If num_guias > 1 Then
                                        ret_base64 = _mergeTrackingLabelBase4(sale_order_id, num_guias, 1, carrier_name)
                                        If ret_base64 = "0" Then
                                            Dim msg_row() As String = {sale_order_id, "ERROR", "No se pudo unir multiguia, revise que las guias esten correctas"}
                                            WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(msg_row)
                                        End If
                                    Else
                                        tracking_code_base64 =
                                        _getTrackingNumberBase64(sale_order_id, 1, False)
                                    End If

                                    ' The two cases are brought together here. If the single-label
                                    ' fetch found a label, ret_base64 is cleared so that the block
                                    ' below fetches it again and runs it through _base64converter.
                                    ' If a merge succeeded, tracking_code_base64 is still "0",
                                    ' ret_base64 keeps the merged document, and that document
                                    ' becomes the label without conversion.
                                    If tracking_code_base64 <> "0" Then
                                        ret_base64 = "0"
                                    End If
                                    label_base64 = "0"
                                    If ret_base64 = "0" Then
                                        ret_base64 = _getTrackingNumberBase64(sale_order_id, 1, False)
                                        label_base64 = "0"
                                        ' Fallback chain: first the stored tracking label, then
                                        ' _getGuiaWSP. If both return "0", the row logs that no
                                        ' label exists, and ret_base64 stays "0" so that the row
                                        ' is not sent.
                                        If ret_base64 = "0" Or IsNothing(ret_base64) Then
                                            label_base64 = _getGuiaWSP(sale_order_id, tracking_number, reference_order_number)
                                            If label_base64 = "0" Then
                                                ret_base64 = "0"
                                                label_base64 = "0"
                                                Dim msg_row() As String = {sale_order_id, "ERROR", "No se ha creado guia, no se puede enviar sin guia"}
                                                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(msg_row)
                                            Else
                                                ret_base64 = label_base64
                                            End If
                                        Else
                                            label_base64 = ret_base64
                                            ' For kits, the label is rebuilt with the first kit
                                            ' component's seller_sku, and the quantity printed is
                                            ' that component's P_quantity times the ordered
                                            ' quantity. For other rows, the row's own SKU and
                                            ' quantity are used.
                                            If is_kit = 1 Then
                                                ret_base64 = _base64converter(ret_base64, sale_order_id, product_id, ds_kit.Tables(0).Rows(0)("seller_sku"), ds_kit.Tables(0).Rows(0)("P_quantity") * quantity_to_move, carrier_name, customer_id, reference_order_number)
                                            Else
                                                ret_base64 = _base64converter(ret_base64, sale_order_id, product_id, seller_sku, quantity_to_move, carrier_name, customer_id, reference_order_number)
                                            End If

                                        End If
                                    Else
                                        label_base64 = ret_base64
                                    End If
                                    ' The carrier code is picked by case-insensitive substring
                                    ' tests in a fixed order, and the first test that matches
                                    ' wins. A name containing "Express" therefore gets the second
                                    ' code unless it also contains the first test's text. A name
                                    ' that matches no test is passed through unchanged.
                                    If InStr(1, carrier_name, "Fedex", vbTextCompare) > 0 Or InStr(1, carrier_name, "FedEx", vbTextCompare) > 0 Then
                                        carrier_code = "Fedex"
                                    Else
                                        If InStr(1, carrier_name, "DHL", vbTextCompare) > 0 Or InStr(1, carrier_name, "Express", vbTextCompare) > 0 Then
                                            carrier_code = "DHL"
                                        Else
                                            If InStr(1, carrier_name, "UPS", vbTextCompare) > 0 Then
                                                carrier_code = "UPS"
                                            Else
                                                If InStr(1, carrier_name, "MercadoEnvios", vbTextCompare) > 0 Then
                                                    carrier_code = "MercadoEnvios"
                                                Else
                                                    carrier_code = carrier_name
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            Case 111 'Falabella
                                ' For customer 111, ret_base64 is always "0" at this point, so the
                                ' marketplace-specific download runs first. If it returns "0", the
                                ' stored tracking label is used instead. The result is then
                                ' converted and passed through ManipulatePdfFalabella, in that
                                ' order.
                                If ret_base64 = "0" Then
                                    ret_base64 = _dowloadB64_Falabella(tracking_number, sale_order_id, product_id, seller_sku, quantity_to_move)
                                    If ret_base64 = "0" Then
                                        ret_base64 = _getTrackingNumberBase64(sale_order_id, 1, False)
                                    End If
                                End If
                                Dim pdf As New MerchantBLLWPF.Modelos.clsPDF
                                ''Manipulacion de Guia
                                If is_kit = 1 Then
                                    ret_base64 = _base64converter(ret_base64, sale_order_id, product_id, ds_kit.Tables(0).Rows(0)("seller_sku"), ds_kit.Tables(0).Rows(0)("P_quantity") * quantity_to_move, carrier_name, customer_id, reference_order_number)
                                    ret_base64 = pdf.ManipulatePdfFalabella(ret_base64, sale_order_id)
                                Else
                                    ret_base64 = _base64converter(ret_base64, sale_order_id, product_id, seller_sku, quantity_to_move, carrier_name, customer_id, reference_order_number)
                                    ret_base64 = pdf.ManipulatePdfFalabella(ret_base64, sale_order_id)
                                End If
                                ' A tracking number still at "0" is read from sale_order_header.
                                ' Without this, the check before sending would reject the row even
                                ' though a label was found. The id is joined into the SQL text as
                                ' an Integer.
                                If tracking_number = "0" Then
                                    Dim cmd As New MySqlConnector.MySqlCommand
                                    cmd.CommandText = "SELECT tracking_number FROM sale_order_header WHERE sale_order_id = " & sale_order_id
                                    tracking_number = _execScalar(cmd)
                                End If
                                If InStr(1, carrier_name, "Fedex", vbTextCompare) > 0 Or InStr(1, carrier_name, "FedEx", vbTextCompare) > 0 Then
                                    carrier_code = "Fedex"
                                Else
                                    If InStr(1, carrier_name, "DHL", vbTextCompare) > 0 Or InStr(1, carrier_name, "Express", vbTextCompare) > 0 Then
                                        carrier_code = "DHL"
                                    Else
                                        If InStr(1, carrier_name, "UPS", vbTextCompare) > 0 Then
                                            carrier_code = "UPS"
                                        Else
                                            If InStr(1, carrier_name, "MercadoEnvios", vbTextCompare) > 0 Then
                                                carrier_code = "MercadoEnvios"
                                            Else
                                                carrier_code = carrier_name
                                            End If
                                        End If
                                    End If
                                End If
                                label_base64 = ret_base64
                            Case 112 'Paris
                                If ret_base64 = "0" Then
                                    ' For customer 112, orders with more than one item use the
                                    ' stored tracking label instead of the per-item download.
                                    Dim cantidad_items = DataGridView1.Rows.Item(i).Cells("count_items").Value
                                    If cantidad_items > 1 Then
                                        ret_base64 = _getTrackingNumberBase64(sale_order_id, 1, False)
                                    Else
                                        ret_base64 = _dowloadB64_Paris(tracking_number, sale_order_id, product_id, seller_sku, quantity_to_move)
                                    End If
                                End If
                                ' Only kit labels are rebuilt by _base64converter in this case.
                                ' Non-kit rows keep the downloaded label as it is.
                                If is_kit = 1 Then
                                    ret_base64 = _base64converter(ret_base64, sale_order_id, product_id, ds_kit.Tables(0).Rows(0)("seller_sku"), ds_kit.Tables(0).Rows(0)("P_quantity") * quantity_to_move, carrier_name, customer_id, reference_order_number)
                                Else
                                End If
                                If tracking_number = "0" Then
                                    Dim cmd As New MySqlConnector.MySqlCommand
                                    cmd.CommandText = "SELECT tracking_number FROM sale_order_header WHERE sale_order_id = " & sale_order_id
                                    tracking_number = _execScalar(cmd)
                                End If
                                If InStr(1, carrier_name, "Fedex", vbTextCompare) > 0 Or InStr(1, carrier_name, "FedEx", vbTextCompare) > 0 Then
                                    carrier_code = "Fedex"
                                Else
                                    If InStr(1, carrier_name, "DHL", vbTextCompare) > 0 Or InStr(1, carrier_name, "Express", vbTextCompare) > 0 Then
                                        carrier_code = "DHL"
                                    Else
                                        If InStr(1, carrier_name, "UPS", vbTextCompare) > 0 Then
                                            carrier_code = "UPS"
                                        Else
                                            If InStr(1, carrier_name, "MercadoEnvios", vbTextCompare) > 0 Then
                                                carrier_code = "MercadoEnvios"
                                            Else
                                                carrier_code = carrier_name
                                            End If
                                        End If
                                    End If
                                End If
                                label_base64 = ret_base64

                            Case Else
                                ' For all other customers the label comes from ContMultiguia, with
                                ' the stored tracking label as the fallback when it returns "0".
                                ' The result is always passed through _base64converter before
                                ' being used as both the document and the label.
                                Dim num_guias As Integer =
                                _isMultiguia(sale_order_id, 1)
                                ret_base64 = ContMultiguia(num_guias, sale_order_id, carrier_name)
                                If ret_base64 = "0" Then
                                    ret_base64 = _getTrackingNumberBase64(sale_order_id, 1, False)
                                End If

                                'Manipulacion de Guia
                                If is_kit = 1 Then
                                    ret_base64 = _base64converter(ret_base64, sale_order_id, product_id, ds_kit.Tables(0).Rows(0)("seller_sku"), ds_kit.Tables(0).Rows(0)("P_quantity") * quantity_to_move, carrier_name, customer_id, reference_order_number)
                                Else
                                    ret_base64 = _base64converter(ret_base64, sale_order_id, product_id, seller_sku, quantity_to_move, carrier_name, customer_id, reference_order_number)
                                End If
                                label_base64 = ret_base64

                        End Select
                        ' The order is sent only when a label and a tracking number both exist.
                        ' Otherwise it falls to the web-service error log further down, and no
                        ' stock or status changes are made.
                        If ret_base64 <> "0" And tracking_number <> "0" Then
                            Dim is_pickup As Boolean = False
                            Dim isicsid As Boolean = False
                            ' Within this branch whereis always holds the assignment value, so
                            ' this test is false and the send inside the Try below is the call
                            ' that runs.
                            If whereis = "Asignar ==> ALMEX" Then
                                is_pickup = _sendAlmex(sale_order_id, LCase(seller_sku), quantity_to_move, tracking_number, ret_base64, carrier_code, is_kit, ds_kit, label_base64)
                            Else
                                Try
                                    ' An exception from the send is swallowed. is_pickup then
                                    ' stays False, so the row is logged as a web-service error and
                                    ' its stock and status are left as they were.
                                    is_pickup = _sendEBOXSPA("OV", sale_order_id, LCase(seller_sku), quantity_to_move, tracking_number, ret_base64, carrier_name, is_kit, ds_kit, label_base64, product_id, reference_order_number, customer_id)
                                Catch ex As Exception

                                End Try
                            End If
                            ' After a successful send, the steps run in this order: stock moves to
                            ' location new_c1/new_c2 with cost fields "0.00", then the average
                            ' cost is updated, then the status is set to 6, then the dropshipping
                            ' location is recorded. The OK row is written only after all four.
                            If is_pickup = True Then
                                If is_kit = 1 Then
                                    For j As Integer = 0 To ds_kit.Tables(0).Rows.Count - 1
                                        ' Each kit component is moved separately, with quantity
                                        ' P_quantity times the ordered quantity.
                                        ' _updateSaleOrderLocation_Kit is called once per
                                        ' component with the same order id and location.
                                        _ProductStockUpdate(ds_kit.Tables(0).Rows(j)("P_kit_product_id"), ds_kit.Tables(0).Rows(j)("P_quantity") * quantity_to_move, 3, sale_order_id, sale_order_detail_id, new_c1, new_c2, "0.00", "0.00", "0.00", "0.00", "0.00", "0.00")
                                        _updateSaleOrderLocation_Kit(sale_order_id, new_c1)
                                    Next
                                Else
                                    _ProductStockUpdate(product_id, quantity_to_move, 3, sale_order_id, sale_order_detail_id, new_c1, new_c2, "0.00", "0.00", "0.00", "0.00", "0.00", "0.00")
                                End If
                                _updSaleOrderProductAvgCost(sale_order_id, sale_order_detail_id, product_id, is_kit)
                                _updSaleOrderStatus(sale_order_id, sale_order_detail_id, 6)
                                _updSaleOrderDropshipping(sale_order_id, new_c1)
                                Dim msg_row() As String = {sale_order_id, "OK", "Pedido enviado correctamente"}
                                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(msg_row)

                                If customer_id = 27 Then
                                    Try
                                        ' For customer 27, a message carrying the labels is sent
                                        ' when the row's shipping_status is "paid" or the header's
                                        ' shipping_type is "me1" or "custom", compared in lower
                                        ' case. Any exception in this block is swallowed, and the
                                        ' tracking update below then runs as usual.
                                        shipping_type = _execScalar(New MySqlConnector.MySqlCommand(String.Format("SELECT shipping_type FROM sale_order_header WHERE sale_order_id = {0}", sale_order_id)))
                                        If shipping_status.ToLower() = "paid" OrElse shipping_type.ToLower() = "me1" OrElse shipping_type.ToLower() = "custom" Then
                                            Dim message_info As Dictionary(Of String, String) = ModelMeli.GetMessageInfo(sale_order_id, reference_order_number)
                                            If message_info Is Nothing OrElse message_info.Count <= 0 Then
                                                Dim error_row() As String = {sale_order_id, "ERROR", "No se pudo obtener la informacion de los mensajes"}
                                                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(error_row)
                                                ' When no message info comes back, the row logs an
                                                ' error and Continue For skips the tracking and
                                                ' status update below for that order. Its stock and
                                                ' status changes above stay in place.
                                                Continue For
                                            End If
                                            ' Two messages are sent. On the second pass the
                                            ' "message" entry is replaced with the "message2"
                                            ' text, and each attempt writes its own OK or ERROR
                                            ' log row.
                                            For message_number As Integer = 1 To 2
                                                If message_number > 1 Then
                                                    message_info("message") = message_info("message2")
                                                End If
                                                Dim send_row() As String
                                                If ModelMeli.SendMessage(message_info) Then
                                                    send_row = {sale_order_id, "OK", "Se envio mensaje con la(s) guia(s) correctamente"}
                                                Else
                                                    send_row = {sale_order_id, "ERROR", "Ocurrio un error al enviar mensaje con la(s) guia(s)"}
                                                End If
                                                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(send_row)
                                            Next
                                        End If
                                    Catch ex As Exception

                                    End Try
                                    ' The tracking number is reported to the marketplace and the
                                    ' order's status refreshed using the client logged in earlier
                                    ' for this row.
                                    If Len(tracking_number) > 0 Then
                                        _Meli_updOrderTracking(sale_order_id, reference_order_number, shipping_id_number, tracking_number, carrier_name, mercadoLibre)
                                        ActualizaEstatus(mercadoLibre, reference_order_number)
                                    End If
                                End If

                            Else
                                ' The send returned False or threw, so no stock or status was
                                ' changed. The other test on whereis chooses which destination
                                ' name appears in the message.
                                Dim msg_row() As String
                                If whereis = "Asignar ==> ALMEX" Then
                                    msg_row = {sale_order_id, "ERROR", "No se puede enviar a Almex. Error de WS."}
                                Else
                                    msg_row = {sale_order_id, "ERROR", "No se puede enviar a EBOX SPA. Error de WS."}
                                End If
                                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(msg_row)
                            End If

                        Else
                            Dim msg_row() As String
                            If whereis = "Asignar ==> ALMEX" Then
                                msg_row = {sale_order_id, "ERROR", "No se puede enviar a Almex. Error de WS."}
                            Else
                                msg_row = {sale_order_id, "ERROR", "No se puede enviar a EBOX SPA. Error de WS."}
                            End If
                            WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(msg_row)
                        End If
                    End If
                Next

                ' Shows the message box in the taskbar, then opens the log with every row's
                ' outcome and reloads the grid.
                RadMessageBox.ShowInTaskbar = True
                RadMessageBox.Show("El proceso termino con exito.", "Aviso", MessageBoxButtons.OK, RadMessageIcon.Info)
                WarehouseDeliveryOrderListLog.Show()

                Me._SearchWarehouseDeliveryOrderList()
            ElseIf whereis = "DescargarGuia" Then

                For i As Integer = 0 To DataGridView1.Rows.Count - 1
                    If DataGridView1.Rows(i).Cells("chk").Value Then

                        Dim sale_order_id As Integer
                        Dim sale_order_detail_id As Integer
                        Dim product_id As Integer
                        Dim quantity_to_move As Integer
                        Dim seller_sku As String
                        Dim reference_order_number As String

                        Dim tracking_number As String
                        Dim shipping_recipient As String
                        Dim shipping_id_number As String

                        Dim carrier_name As String

                        sale_order_id = DataGridView1.Rows.Item(i).Cells("sale_order_id").Value
                        seller_sku = DataGridView1.Rows.Item(i).Cells("seller_sku").Value
                        sale_order_detail_id = DataGridView1.Rows.Item(i).Cells("sale_order_detail_id").Value
                        product_id = DataGridView1.Rows.Item(i).Cells("product_id").Value
                        quantity_to_move = DataGridView1.Rows.Item(i).Cells("quantity").Value
                        If Not IsDBNull(DataGridView1.Rows.Item(i).Cells("shipping_id_number").Value) Then
                            shipping_id_number = DataGridView1.Rows.Item(i).Cells("shipping_id_number").Value
                        Else
                            shipping_id_number = 0
                        End If
                        reference_order_number = DataGridView1.Rows.Item(i).Cells("reference_order_number").Value

                        If Not IsDBNull(DataGridView1.Rows.Item(i).Cells("shipping_recipient").Value) Then
                            shipping_recipient = DataGridView1.Rows.Item(i).Cells("shipping_recipient").Value
                        Else
                            shipping_recipient = "SinNombre"
                        End If


                        If Not IsDBNull(DataGridView1.Rows.Item(i).Cells("carrier_name").Value) Then
                            carrier_name = DataGridView1.Rows.Item(i).Cells("carrier_name").Value
                        Else
                            carrier_name = ""
                        End If
                        If Not IsDBNull(DataGridView1.Rows.Item(i).Cells("tracking_number").Value) Then
                            tracking_number = DataGridView1.Rows.Item(i).Cells("tracking_number").Value
                        Else
                            tracking_number = ""
                        End If
                        If Not IsDBNull(DataGridView1.Rows.Item(i).Cells("shipping_id_number").Value) Then
                            shipping_id_number = DataGridView1.Rows.Item(i).Cells("shipping_id_number").Value
                        Else
                            shipping_id_number = ""
                        End If

                        Dim customer_id1 = DataGridView1.Rows.Item(i).Cells("customer_id").Value


                        ' For customers 27, 87 and 86, several labels are merged into one PDF. A
                        ' merge that fails stops the whole run with Exit Sub, and files already
                        ' written for earlier rows stay on disk.
                        If customer_id1 = 27 OrElse customer_id1 = 87 OrElse customer_id1 = 86 Then
                            Dim num_guias As Integer =
                                _isMultiguia(sale_order_id, 1)
                            Dim ret_base64 As String
                            If num_guias > 1 Then
                                ret_base64 = _mergeTrackingLabelBase4(sale_order_id, num_guias, 1, carrier_name)
                                If ret_base64 = "0" Then
                                    MsgBox("No se pudo unir la multiguia, revise que todas las guias esten correctas, el proceso termina aqui", 0 Or 64, "Error")
                                    Exit Sub
                                End If
                                ' The base64 label is decoded and written as the order id plus
                                ' ".pdf" under the guias folder; for example, order 1234 becomes
                                ' 1234.pdf. FileMode.Create overwrites an earlier file with the
                                ' same name, and the folder is created first if it is missing.
                                Dim fileContents As Byte() = System.Convert.FromBase64String(ret_base64)
                                Dim myLabelPDFDirectory = clsRutas.Local("C:\MerchantExportCH\guias")
                                Dim filename As String = sale_order_id & ".pdf"

                                ' Create directory for pdf
                                If Not System.IO.Directory.Exists(myLabelPDFDirectory) Then
                                    System.IO.Directory.CreateDirectory(myLabelPDFDirectory)
                                End If

                                Dim pdf_file As New FileStream(clsRutas.Local(myLabelPDFDirectory & "\" & filename), FileMode.Create)
                                pdf_file.Write(fileContents, 0, fileContents.Length)
                                pdf_file.Close()
                            Else
                                ' A single-label order first tries _download_MLLabel. When that
                                ' returns False, the stored tracking label is converted with the
                                ' row's data. If neither gives a label, the user is told and the
                                ' loop moves to the next row.
                                If _download_MLLabel(sale_order_id, sale_order_detail_id, DataGridView1.Rows.Item(i).Cells("shipping_id_number").Value, shipping_recipient, DataGridView1.Rows.Item(i).Cells("customer_id").Value) Then

                                Else
                                    ret_base64 =
                                    _getTrackingNumberBase64(sale_order_id, 1, False)
                                    If ret_base64 <> "0" And Not IsNothing(ret_base64) Then
                                        ret_base64 = _base64converter(ret_base64, sale_order_id, product_id, seller_sku, quantity_to_move, carrier_name, DataGridView1.Rows.Item(i).Cells("customer_id").Value, reference_order_number)
                                    End If
                                    If ret_base64 = "0" Or IsNothing(ret_base64) Then
                                        MsgBox("El pedido: " & sale_order_id & " no tiene guia  o ya fue archivada, favor de crear una antes de asignarlo." & vbNewLine & "El proceso continuará con el resto de los pedidos seleccionados", 0 Or 64, "Aviso")
                                    End If
                                End If
                            End If

                        ElseIf customer_id1 = 23 Then
                            ' Customers 23, 81, and 80 or 103 each use their own download call
                            ' with the row's order data. The calls' results are not checked here.
                            If _download_LNLabel(sale_order_id, sale_order_detail_id, shipping_recipient, shipping_id_number, reference_order_number) Then

                            Else

                            End If
                        ElseIf customer_id1 = 81 Then 'Walmart
                            Dim fileContents As String = _downloadB64_WMLabel_PANGEA(sale_order_id, reference_order_number, product_id, DataGridView1.Rows.Item(i).Cells("seller_sku").Value, quantity_to_move, tracking_number, shipping_id_number)

                        ElseIf customer_id1 = 80 OrElse customer_id1 = 103 Then 'Claro
                            Dim fileContents As String = _downloadB64_CSLabel(sale_order_id, reference_order_number, product_id, seller_sku, quantity_to_move, carrier_name, DataGridView1.Rows.Item(i).Cells("customer_id").Value)
                        Else
                            Dim num_guias As Integer =
                                _isMultiguia(sale_order_id, 1)
                            Dim ret_base64 As String
                            ' For any other customer, a merged label is used when there are
                            ' several, otherwise the stored one. A failed merge stops the run. A
                            ' missing label shows a message and skips the row; a label that is
                            ' found is decoded and written the same way as above.
                            If num_guias > 1 Then
                                ret_base64 = _mergeTrackingLabelBase4(sale_order_id, num_guias, 1, carrier_name)
                                If ret_base64 = "0" Then
                                    MsgBox("No se pudo unir la multiguia, revise que todas las guias esten correctas, el proceso termina aqui", 0 Or 64, "Error")
                                    Exit Sub
                                End If
                            Else
                                ret_base64 =
                                _getTrackingNumberBase64(sale_order_id, 1, False)
                            End If
                            If ret_base64 = "0" Or IsNothing(ret_base64) Then
                                MsgBox("El pedido: " & sale_order_id & " no tiene guia  o ya fue archivada, favor de crear una antes de asignarlo." & vbNewLine & "El proceso continuará con el resto de los pedidos seleccionados", 0 Or 64, "Aviso")
                            Else
                                Dim fileContents As Byte() = System.Convert.FromBase64String(ret_base64)
                                Dim myLabelPDFDirectory = clsRutas.Local("C:\MerchantExportCH\guias")
                                Dim filename As String = sale_order_id & ".pdf"

                                ' Create directory for pdf
                                If Not System.IO.Directory.Exists(myLabelPDFDirectory) Then
                                    System.IO.Directory.CreateDirectory(myLabelPDFDirectory)
                                End If

                                Dim pdf_file As New FileStream(clsRutas.Local(myLabelPDFDirectory & "\" & filename), FileMode.Create)
                                pdf_file.Write(fileContents, 0, fileContents.Length)
                                pdf_file.Close()
                            End If
                        End If

                        ' Waits 250 ms between checked rows, so consecutive label downloads are
                        ' spaced out.
                        System.Threading.Thread.Sleep(250)
                    End If
                Next
                MsgBox("El proceso termino con exito", 0 Or 64, "Aviso")
                ' After all rows, the guias folder is opened through clsRutas so the user can
                ' reach the downloaded files.
                clsRutas.Abre("C:\MerchantExportCH\guias")

            ElseIf whereis = "-------" Then
                ' The separator entry of the combo box is not an action. It ends the handler
                ' without touching any row.
                MsgBox("Seleccione una accion valida", 0 Or 64, "Aviso")
                Exit Sub

            ElseIf whereis = "CrearOC" Then
                Dim purchase_order_header_id As Integer
                For i As Integer = 0 To DataGridView1.Rows.Count - 1

                    If DataGridView1.Rows(i).Cells("chk").Value Then

                        Dim sale_order_id As Integer
                        Dim sale_order_detail_id As Integer
                        Dim product_id As Integer
                        Dim quantity_to_move As Integer
                        Dim reference_order_number As String
                        Dim seller_sku As String

                        sale_order_id = DataGridView1.Rows.Item(i).Cells("sale_order_id").Value
                        sale_order_detail_id = DataGridView1.Rows.Item(i).Cells("sale_order_detail_id").Value
                        product_id = DataGridView1.Rows.Item(i).Cells("product_id").Value
                        quantity_to_move = DataGridView1.Rows.Item(i).Cells("quantity").Value
                        reference_order_number = DataGridView1.Rows.Item(i).Cells("reference_order_number").Value
                        seller_sku = DataGridView1.Rows.Item(i).Cells("seller_sku").Value
                        Dim supplier_id As Integer = DataGridView1.Rows.Item(i).Cells("supplier_id").Value
                        Dim cost_tax_inc = DataGridView1.Rows.Item(i).Cells("cost_tax_inc").Value
                        Dim cost_tax_exc = DataGridView1.Rows.Item(i).Cells("cost_tax_exc").Value
                        ' The delivery date is one day ahead. "HH" is the 24-hour hour, so 15:30
                        ' is written as 15:30:00.
                        Dim fecha_entrega As Date = DateTime.Now.AddDays(1)
                        Dim fecha_entregastr = String.Format("{0:yyyy-MM-dd HH:mm:ss}", fecha_entrega)
                        ' Each checked row gets its own purchase-order header, using the row's
                        ' supplier and costs. The header gets a delivery date one day ahead, and
                        ' the status argument passed is 3. A returned id of 0 is treated as
                        ' failure: a message is shown and the sale row is not linked.
                        purchase_order_header_id = _addPurchaseOderHeader(1, cost_tax_inc, cost_tax_exc, supplier_id, "", "", "", "", 3, "", fecha_entregastr, "")
                        If purchase_order_header_id <> 0 Then
                            _addPurchaseOrderRow(quantity_to_move, cost_tax_inc, cost_tax_exc, 3, purchase_order_header_id, product_id, 0, reference_order_number, "", 0, 1)
                            ' Only after the header exists are the purchase row added and the sale
                            ' detail marked with the new header id. Both steps depend on that id
                            ' being different from 0.
                            _updSaleRowtoPurchase(purchase_order_header_id, sale_order_detail_id, False)
                        Else
                            MsgBox("Ocurrio un error al crear orden de compra")
                        End If
                    End If
                Next

                MsgBox("El proceso termino con exito", 0 Or 64, "Aviso")
                Me._SearchWarehouseDeliveryOrderList()
            ElseIf whereis = "Cancelar" Then
                Dim cmd As New MySqlConnector.MySqlCommand

                ' Opens the cancellation dialog in cancel mode. An empty Cancel_Reason after it
                ' closes aborts the run. The reason is kept in the shared cancel_reason field, and
                ' every checked row uses it.
                WarehouseCancelationList.EsCancelacion = True
                WarehouseCancelationList.ShowDialog()
                If WarehouseCancelationList.Cancel_Reason.Length <= 0 Then
                    MsgBox("No se selecciono ningun valor", 0 Or 16, "Error")
                    Exit Sub
                End If
                cancel_reason = WarehouseCancelationList.Cancel_Reason
                For i As Integer = 0 To DataGridView1.Rows.Count - 1
                    If DataGridView1.Rows(i).Cells("chk").Value Then
                        Dim product_id As Integer
                        Dim quantity_to_move As Integer
                        Dim sale_order_id As Integer
                        Dim sale_order_detail_id As Integer
                        Dim customer_id As String
                        Dim reference_order_number As String
                        Dim location_id As Integer
                        Dim is_kit As Integer
                        Dim is_warehouse_location As Integer
                        product_id = DataGridView1.Rows.Item(i).Cells("product_id").Value
                        quantity_to_move = DataGridView1.Rows.Item(i).Cells("quantity").Value
                        sale_order_id = DataGridView1.Rows.Item(i).Cells("sale_order_id").Value
                        sale_order_detail_id = DataGridView1.Rows.Item(i).Cells("sale_order_detail_id").Value
                        customer_id = DataGridView1.Rows.Item(i).Cells("customer_id").Value
                        reference_order_number = DataGridView1.Rows.Item(i).Cells("reference_order_number").Value
                        is_kit = DataGridView1.Rows.Item(i).Cells("is_kit").Value
                        ' A DBNull warehouse type or location becomes 0. Kits read the location
                        ' from location_id_kit and other rows from location_id, and that value
                        ' decides below whether stock has to be returned.
                        If IsDBNull(DataGridView1.Rows.Item(i).Cells("warehouse_type_id").Value) Then is_warehouse_location = 0 Else is_warehouse_location = DataGridView1.Rows.Item(i).Cells("warehouse_type_id").Value
                        If is_kit = 1 Then
                            If IsDBNull(DataGridView1.Rows.Item(i).Cells("location_id_kit").Value) Then location_id = 0 Else location_id = DataGridView1.Rows.Item(i).Cells("location_id_kit").Value
                        Else
                            If IsDBNull(DataGridView1.Rows.Item(i).Cells("location_id").Value) Then location_id = 0 Else location_id = DataGridView1.Rows.Item(i).Cells("location_id").Value
                        End If
                        ' A row with status 11 stops the whole run with Exit Sub. Rows earlier in
                        ' the grid that were already cancelled stay cancelled.
                        If DataGridView1.Rows.Item(i).Cells("sale_order_status_id").Value = 11 Then 'Embarcado
                            MsgBox("El pedido no sepuede cancelar por que se encuentra Embarcado", 0 Or 64, "Aviso")
                            Exit Sub
                        Else

                        End If
                        ' Stock is returned only when warehouse_type_id is 1, the status is not 1,
                        ' a location is known and the user confirms. In every other case the order
                        ' is only set to status 5 with its cancel comment. A refusal skips the row
                        ' entirely.
                        If is_warehouse_location = 1 Then 'Tiene ubicación en bodega
                            If DataGridView1.Rows.Item(i).Cells("sale_order_status_id").Value = 1 Then 'Si de dio click en cancelar y es pendiente 
                                _updSaleOrderStatus(sale_order_id, sale_order_detail_id, 5)
                                ' The cancel reason is sent as a parameter. The command object is
                                ' shared by all rows, so Parameters.Clear must run before each
                                ' AddWithValue; otherwise a second row would add a duplicate
                                ' @canceled_comments.
                                cmd.CommandText = "UPDATE sale_order_header SET canceled_comments = @canceled_comments WHERE sale_order_id = " & sale_order_id
                                cmd.Parameters.Clear()
                                cmd.Parameters.AddWithValue("@canceled_comments", cancel_reason)
                                _InsertUpdateData(cmd)

                            Else
                                If location_id <> 0 Then
                                    If RadMessageBox.Show("Al cancelar este pedido: " & sale_order_id & ", el stock regresara a la ubcacion seleccionada y se afectara el inventario. ¿Desea continuar?", "Atención", MessageBoxButtons.YesNo, RadMessageIcon.Question) = Windows.Forms.DialogResult.Yes Then

                                        ' Stock goes back as a negative quantity with movement
                                        ' type 3 into the row's location. For example, quantity 2
                                        ' becomes -2, and a kit component with P_quantity 3 gets
                                        ' -6. The status is set to 5 only after every stock call
                                        ' has run.
                                        Dim qty As Integer = quantity_to_move * -1
                                        If is_kit = 1 Then 'Primero checa si es kit
                                            Dim ds_kit As DataSet = _getKitItems(product_id)
                                            For j As Integer = 0 To ds_kit.Tables(0).Rows.Count - 1
                                                _ProductStockUpdate(ds_kit.Tables(0).Rows(j)("P_kit_product_id"), ds_kit.Tables(0).Rows(j)("P_quantity") * qty, 3, sale_order_id, "Pedido Cancelado", location_id, 3, "0.00", "0.00", "0.00", "0.00", "0.00", "0.00")
                                            Next
                                        Else 'No kit
                                            _ProductStockUpdate(product_id, qty, 3, sale_order_id, "Pedido Cancelado", location_id, 3, "0.00", "0.00", "0.00", "0.00", "0.00", "0.00")
                                        End If
                                        _updSaleOrderStatus(sale_order_id, sale_order_detail_id, 5)
                                        cmd.CommandText = "UPDATE sale_order_header SET canceled_comments = @canceled_comments WHERE sale_order_id = " & sale_order_id
                                        cmd.Parameters.Clear()
                                        cmd.Parameters.AddWithValue("@canceled_comments", cancel_reason)
                                        _InsertUpdateData(cmd)
                                    Else
                                        MsgBox("Este pedido:" & sale_order_id & " no fue cancelado porque se cancelo la accion", 0 Or 64, "Aviso")
                                        Continue For
                                    End If
                                Else
                                    _updSaleOrderStatus(sale_order_id, sale_order_detail_id, 5)
                                    cmd.CommandText = "UPDATE sale_order_header SET canceled_comments = @canceled_comments WHERE sale_order_id = " & sale_order_id
                                    cmd.Parameters.Clear()
                                    cmd.Parameters.AddWithValue("@canceled_comments", cancel_reason)
                                    _InsertUpdateData(cmd)
                                End If
                            End If
                        Else
                            _updSaleOrderStatus(sale_order_id, sale_order_detail_id, 5)
                            cmd.CommandText = "UPDATE sale_order_header SET canceled_comments = @canceled_comments WHERE sale_order_id = " & sale_order_id
                            cmd.Parameters.Clear()
                            cmd.Parameters.AddWithValue("@canceled_comments", cancel_reason)
                            _InsertUpdateData(cmd)
                        End If

                        ' For customers 27, 87 and 86, the marketplace item of the order is looked
                        ' up, feedback is sent with the cancel reason, and the listing's stock is
                        ' set to the new quantity from the stock view. The reason "Falta de Stock"
                        ' forces that quantity to 0.
                        If customer_id = 27 Or customer_id = 87 Or customer_id = 86 Then 'Mercadolibre
                            Dim cmd2 As New MySqlConnector.MySqlCommand
                            cmd2.CommandText = "SELECT * FROM m_meliorderitem WHERE meli_oid = @meli_oid;"
                            cmd2.Parameters.AddWithValue("@meli_oid", reference_order_number)
                            Dim ds9 As DataTable
                            ds9 = _GetDataTable(cmd2)
                            Dim new_stock As String = "0"
                            If ds9 IsNot Nothing Then
                                cmd2.CommandText = "SELECT a.new_qty FROM mu_v_meliitemsmerchantstock AS a WHERE a_id = @a_id"
                                ' The same command is reused for the second query. The @meli_oid
                                ' parameter stays attached, but the new statement refers only to
                                ' @a_id.
                                cmd2.Parameters.AddWithValue("@a_id", ds9.Rows(0)("item_id"))
                                new_stock = _execScalar(cmd2)
                            End If
                            _Meli_feedback(reference_order_number, cancel_reason)
                            System.Threading.Thread.Sleep(250)
                            Dim numregs = If(ds9 Is Nothing, 0, ds9.Rows.Count)
                            If cancel_reason = "Falta de Stock" Then
                                new_stock = 0
                            End If
                            If numregs > 0 Then

                                Dim ret As String = _Meli_ItemStockChange(ds9.Rows(0)("item_id"), new_stock, product_id, ds9.Rows(0)("variation_id"))
                                ' If the stock-change response contains "429" anywhere in its
                                ' text, the call is retried once after 250 ms. The retry's
                                ' response is not checked.
                                If ret.IndexOf("429", StringComparison.CurrentCultureIgnoreCase) >= 0 Then
                                    System.Threading.Thread.Sleep(250)
                                    _Meli_ItemStockChange(ds9.Rows(0)("item_id"), new_stock, product_id, ds9.Rows(0)("variation_id"))
                                End If

                            End If

                        End If

                    End If
                Next
                MsgBox("El proceso termino con exito", 0 Or 64, "Aviso")
                Me._SearchWarehouseDeliveryOrderList()

            ElseIf whereis = "ActualizaEstatusMkp" Then
                Dim selected_count As Integer
                ' Counts the checked rows first. More than 100 throws, and the outer handler shows
                ' the message, so no order is updated.
                selected_count += Me.DataGridView1.Rows.Cast(Of DataGridViewRow)().Count(Function(selected_row) CBool(selected_row.Cells("chk").Value))
                If selected_count > 100 Then
                    Throw New Exception("No puede actualizar estatus de mas de 100 pedidos.")
                End If
                For Each row As DataGridViewRow In DataGridView1.Rows
                    If CBool(row.Cells("chk").Value) Then

                        Dim sale_order_id As Integer
                        Dim reference_order_number As String
                        Dim customer_id As Integer
                        Dim tracking_number As String
                        Dim shipping_id_number As String
                        Dim carrier_name As String
                        Dim sale_order_status_id As Integer
                        Dim seller_sku As Object
                        Dim combination As Object

                        sale_order_id = row.Cells("sale_order_id").Value
                        reference_order_number = row.Cells("reference_order_number").Value
                        customer_id = row.Cells("customer_id").Value
                        If Not IsDBNull(row.Cells("tracking_number").Value) Then
                            tracking_number = row.Cells("tracking_number").Value
                        Else
                            tracking_number = "0"
                        End If
                        If Not IsDBNull(row.Cells("shipping_id_number").Value) Then
                            shipping_id_number = row.Cells("shipping_id_number").Value
                        Else
                            shipping_id_number = "0"
                        End If
                        If Not IsDBNull(row.Cells("carrier_name").Value) Then
                            carrier_name = row.Cells("carrier_name").Value
                        Else
                            carrier_name = "0"
                        End If
                        sale_order_status_id = row.Cells("sale_order_status_id").Value
                        seller_sku = row.Cells("seller_sku").Value
                        combination = row.Cells("combination").Value
                        Dim cmd As New MySqlConnector.MySqlCommand
                        Select Case customer_id
                            Case 27, 86, 87 'Mercadolibre
                                Dim mercadoLibre As New mdlMercadoLibre
                                mercadoLibre.Login()
                                ' For customers 27, 86 and 87, the label PDF is fetched only when
                                ' there is a shipping id. Tracking is reported only when the
                                ' tracking text is longer than one character and the status is
                                ' neither 1 nor 5. The default "0" has length 1, so orders without
                                ' tracking are not reported.
                                If shipping_id_number <> "0" And shipping_id_number <> "" Then
                                    mercadoLibre.GetLabelPDF(row.Cells("shipping_id_number").Value, sale_order_id)
                                End If
                                If Len(tracking_number) > 1 And sale_order_status_id <> 1 And sale_order_status_id <> 5 Then
                                    _Meli_updOrderTracking(sale_order_id, reference_order_number, shipping_id_number, tracking_number, carrier_name, mercadoLibre)
                                ElseIf sale_order_status_id = 1 Then
                                    'actualiza a pendiente

                                End If
                                ActualizaEstatus(mercadoLibre, reference_order_number)
                            Case 23 'Linio
                                Dim linio As New mdlLinio
                                Dim linioOrder As clsPedidoLinio = linio.GetOrder(reference_order_number)
                                linio.ActualizaEstatus(linioOrder, reference_order_number)

                            Case 80, 103 'Claro
                                Dim claro As New mdlClaro
                                Dim claroOrder As clsPedidoClaro = claro.GetOrder(reference_order_number)
                                claro.ActualizaEstatus(claroOrder, reference_order_number)

                            Case 81 'Walmart
                                Dim walmart As New mdlWalmart
                                walmart.Login()
                                Dim walmartOrder As clsPedidoWalmart = walmart.GetOrder(reference_order_number)
                                walmart.ActualizaEstatus(walmartOrder, reference_order_number)
                                ' For customer 81, the default "0" has length 1, so this test is
                                ' true even when the grid had no tracking number, and the shipping
                                ' confirmation is still sent.
                                If (tracking_number.Length > 0) Then
                                    ModelWalmart._confirmShippingWM(reference_order_number, shipping_id_number, sale_order_id)
                                End If

                            Case 96 'Elektra
                                Dim elektra As New mdlElektra
                                Dim elektraToken As String = elektra.Login()
                                ' For customer 96, handling is started and the package sent only
                                ' for statuses 6, 2, 10, 11, 12 or 8. The order's status is then
                                ' refreshed in every case.
                                If sale_order_status_id = 6 Or sale_order_status_id = 2 Or sale_order_status_id = 10 Or sale_order_status_id = 11 Or sale_order_status_id = 12 Or sale_order_status_id = 8 Then
                                    ModelElektra._EK_starthandling(reference_order_number, elektraToken)
                                    elektra.SendPackage(reference_order_number, tracking_number, carrier_name, combination)
                                End If

                                Dim elektraOrder As clsPedidoElektra = elektra.GetOrder(reference_order_number)
                                elektra.ActualizaEstatus(elektraOrder)

                            Case 100 'Liverpool
                                ' For customers 100 and 102, a tracking number shorter than three
                                ' characters, including the default "0", skips the confirmation.
                                ' Customer 102 uses the same module type as customer 100 but calls
                                ' its other pair of confirm methods. Neither method's result is
                                ' used.
                                If tracking_number.Length < 3 Then
                                Else
                                    Dim liverpool As New mdlLiverpool
                                    Dim bandera As Boolean = liverpool.ConfirmShippingTrackingNumberLP(reference_order_number, tracking_number, carrier_name, sale_order_id)
                                    Dim bandera2 As Boolean = liverpool.ConfirmShippingLP(reference_order_number, sale_order_id)
                                End If
                            Case 102  'Coppel
                                If tracking_number.Length < 3 Then
                                Else
                                    Dim coppel As New mdlLiverpool
                                    Dim bandera As Boolean = coppel.ConfirmShippingTrackingNumberCoppel(reference_order_number, tracking_number, sale_order_id)
                                    Dim bandera2 As Boolean = coppel.ConfirmShippingCoppel(reference_order_number, sale_order_id)
                                End If
                        End Select


                    End If
                Next
                MsgBox("El proceso termino con exito", 0 Or 64, "Aviso")
                Me._SearchWarehouseDeliveryOrderList()


            ElseIf whereis = "SepararCarrito" Then
                Dim cmd As New MySqlConnector.MySqlCommand
                Dim mercadoLibre As New mdlMercadoLibre
                mercadoLibre.Login()
                For i As Integer = 0 To DataGridView1.Rows.Count - 1
                    If DataGridView1.Rows(i).Cells("chk").Value Then

                        Dim sale_order_id As Integer
                        Dim reference_order_number As String
                        Dim customer_id As Integer
                        Dim tracking_number As String
                        Dim shipping_id_number As String
                        Dim sale_order_status_id As Integer

                        sale_order_id = DataGridView1.Rows.Item(i).Cells("sale_order_id").Value
                        reference_order_number = DataGridView1.Rows.Item(i).Cells("reference_order_number").Value
                        customer_id = DataGridView1.Rows.Item(i).Cells("customer_id").Value
                        If Not IsDBNull(DataGridView1.Rows.Item(i).Cells("tracking_number").Value) Then
                            tracking_number = DataGridView1.Rows.Item(i).Cells("tracking_number").Value
                        Else
                            tracking_number = "0"
                        End If
                        If Not IsDBNull(DataGridView1.Rows.Item(i).Cells("shipping_id_number").Value) Then
                            shipping_id_number = DataGridView1.Rows.Item(i).Cells("shipping_id_number").Value
                        Else
                            shipping_id_number = "0"
                        End If
                        sale_order_status_id = DataGridView1.Rows.Item(i).Cells("sale_order_status_id").Value

                        If customer_id = 27 Or customer_id = 87 Or customer_id = 86 Then 'Mercadolibre
                            ' For customers 27, 87 and 86, the order is split in the marketplace
                            ' with "another_warehouse", and the local tracking number is then
                            ' cleared to NULL. The client logged in once before the loop serves
                            ' every row.
                            mercadoLibre.MeliSplitOrder(sale_order_id, reference_order_number, shipping_id_number, "another_warehouse")
                            cmd.CommandText = "UPDATE sale_order_header SET tracking_number = NULL WHERE sale_order_id = " & sale_order_id
                            _InsertUpdateData(cmd)
                        End If


                    End If
                Next
                RadMessageBox.Show("El proceso termino con exito.", "Aviso", MessageBoxButtons.OK, RadMessageIcon.Info)
                Me._SearchWarehouseDeliveryOrderList()

            ElseIf whereis = "EstatusPaqueteria" Then 'Actualizar estatus paquete
                Dim cmd As New MySqlConnector.MySqlCommand
                Dim shipping_status As String = "NA"
                Dim imprimir_tracking As New clsConexion
                For Each row As DataGridViewRow In DataGridView1.Rows
                    If CBool(row.Cells("chk").Value) Then

                        Dim sale_order_id As Integer
                        Dim reference_order_number As String
                        Dim customer_id As Integer
                        Dim tracking_number As String
                        Dim carrier_name As String


                        sale_order_id = row.Cells("sale_order_id").Value
                        reference_order_number = row.Cells("reference_order_number").Value
                        customer_id = row.Cells("customer_id").Value
                        If Not IsDBNull(row.Cells("tracking_number").Value) Then
                            tracking_number = row.Cells("tracking_number").Value
                        Else
                            tracking_number = "0"
                        End If
                        If Not IsDBNull(row.Cells("carrier_name").Value) Then
                            carrier_name = row.Cells("carrier_name").Value
                        Else
                            carrier_name = "0"
                        End If
                        ' A carrier name of "1" is treated as the first carrier only for customer
                        ' 81. Other customers keep "1", which falls to the Case Else lookup.
                        If carrier_name = "1" Then
                            If customer_id = 81 Then
                                carrier_name = "Fedex"
                            End If
                        End If
                        Select Case carrier_name.ToUpper
                            Case "FEDEX" 'FED ex
                                Dim getEstatus As String = ModelFedex._getFedexShippingStatus(tracking_number)
                                Dim TrackingJson As JObject = JObject.Parse(getEstatus)
                                ' The status is saved only when the JSON "error" token equals "0",
                                ' and "msg" becomes the stored status. shipping_status is declared
                                ' outside the loop, so when nothing is written for a row, the
                                ' value stays as set by an earlier row.
                                If TrackingJson.SelectToken("error") = "0" Then
                                    shipping_status = TrackingJson.SelectToken("msg")
                                    cmd.CommandText = "UPDATE sale_order_header SET carrier_shipping_status = @carrier_shipping_status WHERE sale_order_id = " & sale_order_id
                                    cmd.Parameters.Clear()
                                    cmd.Parameters.AddWithValue("@carrier_shipping_status", shipping_status)
                                    _InsertUpdateData(cmd)
                                End If
                            Case "ESTAFETA" 'estafeta
                                Dim getEstatus As String = _getEstafetaTracking(sale_order_id, tracking_number)
                                ' A "0" response stores "NA". Any other response is parsed as XML.
                                ' A missing statusSPA element makes the index throw, and the catch
                                ' stores "Sin informacion" in its place.
                                If getEstatus = "0" Then
                                    cmd.CommandText = "UPDATE sale_order_header SET carrier_shipping_status = 'NA' WHERE sale_order_id = " & sale_order_id
                                    _InsertUpdateData(cmd)
                                Else
                                    Dim xml As New XmlDocument()
                                    xml.LoadXml(getEstatus)
                                    Try
                                        shipping_status = xml.GetElementsByTagName("statusSPA")(0).InnerXml
                                    Catch ex As Exception
                                        shipping_status = "Sin informacion"
                                    End Try

                                    cmd.CommandText = "UPDATE sale_order_header SET carrier_shipping_status = @carrier_shipping_status WHERE sale_order_id = " & sale_order_id
                                    cmd.Parameters.Clear()
                                    cmd.Parameters.AddWithValue("@carrier_shipping_status", shipping_status)
                                    _InsertUpdateData(cmd)
                                End If

                            Case "REDPACK" 'red pack
                                ' The three credentials are read from m_configuration on every
                                ' row. If a name is missing, Rows(0) throws and the outer handler
                                ' ends the run.
                                Dim RedPackId = imprimir_tracking.TraeDataTable("SELECT value FROM m_configuration WHERE name='RedPack_ID'", New MySqlParameter() {}, CommandType.Text).Rows(0).Item("value")
                                Dim RedPackPin = imprimir_tracking.TraeDataTable("SELECT value FROM m_configuration WHERE name='RedPack_PIN'", New MySqlParameter() {}, CommandType.Text).Rows(0).Item("value")
                                Dim RedPackCeve = imprimir_tracking.TraeDataTable("SELECT value FROM m_configuration WHERE name='RedPack_Cliente'", New MySqlParameter() {}, CommandType.Text).Rows(0).Item("value")
                                Dim redPack As New MerchantBLLWPF.wsRedPack.RedpackWS
                                Dim guia As New MerchantBLLWPF.wsRedPack.Guia
                                guia.moneda = RedPackCeve
                                guia.numeroDeGuia = tracking_number
                                guia.referencia = sale_order_id
                                guia.flag = 0
                                guia.flagSpecified = True
                                Dim guias As New List(Of MerchantBLLWPF.wsRedPack.Guia)
                                guias.Add(guia)
                                ' One label is tracked per request. The first tracking event of
                                ' the first package is stored as the status.
                                guias = redPack.rastreo(RedPackPin, RedPackId, True, guias.ToArray).ToList
                                guia = guias(0)
                                imprimir_tracking.EjecutaConsulta("UPDATE sale_order_header SET carrier_shipping_status = @carrier_shipping_status WHERE sale_order_id = " & sale_order_id, New MySqlParameter() {New MySqlParameter("@carrier_shipping_status", guia.paquetes(0).detallesRastreo(0).evento)}, CommandType.Text)
                            Case "IENVIOS" 'i envios
                                Dim iEnvios As New mdlIEnvios
                                ' The text "custom" is removed from the tracking number before the
                                ' status query, and the status is saved only when the response
                                ' reports no error.
                                Dim estatus As clsRespuestaEstatusIEnvios = iEnvios.Estatus(tracking_number.Replace("custom", String.Empty))
                                If (estatus.error = False) Then
                                    imprimir_tracking.EjecutaConsulta("UPDATE sale_order_header SET carrier_shipping_status = @carrier_shipping_status WHERE sale_order_id = " & sale_order_id, New MySqlParameter() {New MySqlParameter("@carrier_shipping_status", estatus.data.estatus)}, CommandType.Text)
                                End If
                            Case "MEL DISTRIBUTION", "DHL  A SUCURSAL"
                                Dim mercadoLibre As New mdlMercadoLibre
                                mercadoLibre.Login()
                                Dim meliOrder As clsPedidoMercadoLibre = mercadoLibre.GetOrder(reference_order_number)
                                Dim shipment As clsShipmentMercadoLibre = mercadoLibre.GetShipmentInfo(meliOrder.shipping.id)
                                ' The shipment's substatus takes priority. The status is stored
                                ' only when the substatus is empty, and when both are empty
                                ' nothing is written.
                                If Not String.IsNullOrEmpty(shipment.substatus) Then
                                    imprimir_tracking.EjecutaConsulta("UPDATE sale_order_header SET carrier_shipping_status = @carrier_shipping_status WHERE sale_order_id = " & sale_order_id, New MySqlParameter() {New MySqlParameter("@carrier_shipping_status", shipment.substatus)}, CommandType.Text)
                                ElseIf Not String.IsNullOrEmpty(shipment.status) Then
                                    imprimir_tracking.EjecutaConsulta("UPDATE sale_order_header SET carrier_shipping_status = @carrier_shipping_status WHERE sale_order_id = " & sale_order_id, New MySqlParameter() {New MySqlParameter("@carrier_shipping_status", shipment.status)}, CommandType.Text)
                                End If
                            Case Else
                                Dim cadenaJson As String = _getSrEnviosShippingEstatus(carrier_name, tracking_number)
                                Dim TrackingJson As JObject = JObject.Parse(cadenaJson)
                                ' Any carrier not handled above is queried through
                                ' _getSrEnviosShippingEstatus. Unless "error" is "1", the status
                                ' of the first data entry is stored.
                                If TrackingJson.SelectToken("error") <> "1" Then
                                    shipping_status = TrackingJson.SelectToken("data[0].status")
                                    cmd.CommandText = "UPDATE sale_order_header SET carrier_shipping_status = @carrier_shipping_status WHERE sale_order_id = " & sale_order_id
                                    cmd.Parameters.Clear()
                                    cmd.Parameters.AddWithValue("@carrier_shipping_status", shipping_status)
                                    _InsertUpdateData(cmd)
                                End If
                        End Select
                    End If
                Next
                MsgBox("El proceso termino con exito", 0 Or 64, "Aviso")
                Me._SearchWarehouseDeliveryOrderList()

            ElseIf whereis = "Enviar mensaje ML" Then
                For Each row As DataGridViewRow In DataGridView1.Rows
                    If CBool(row.Cells("chk").Value) Then

                        Dim sale_order_id As Integer
                        Dim reference_order_number As String
                        Dim customer_id As Integer
                        sale_order_id = row.Cells("sale_order_id").Value
                        reference_order_number = row.Cells("reference_order_number").Value
                        customer_id = row.Cells("customer_id").Value

                        ' A client is logged in for every checked row before the message for that
                        ' order is sent.
                        Dim mercadolibre As New mdlMercadoLibre
                        mercadolibre.Login()

                        mercadolibre.EnviaMensaje(reference_order_number, sale_order_id)

                    End If
                Next
                MsgBox("El proceso termino con exito", 0 Or 64, "Aviso")
                WarehouseDeliveryOrderListLog.Show()
                Me._SearchWarehouseDeliveryOrderList()
            ElseIf whereis = "Proceso de Devolucion" Then
                Dim log_row() As String
                ' The log is cleared first. Each row is then set to status 23, and an OK line is
                ' logged without checking any result.
                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Clear()
                For i As Integer = 0 To DataGridView1.Rows.Count - 1

                    If DataGridView1.Rows(i).Cells("chk").Value Then

                        Dim sale_order_id As Integer
                        Dim sale_order_detail_id As Integer

                        sale_order_id = DataGridView1.Rows.Item(i).Cells("sale_order_id").Value
                        sale_order_detail_id = DataGridView1.Rows.Item(i).Cells("sale_order_detail_id").Value


                        _updSaleOrderStatus(sale_order_id, sale_order_detail_id, 23)
                        log_row = {sale_order_id, "OK", "Proceso de Devolucion aplicado"}
                        WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(log_row)

                    End If
                Next
                MsgBox("El proceso termino con exito", 0 Or 64, "Aviso")
                WarehouseDeliveryOrderListLog.Show()
                Me._SearchWarehouseDeliveryOrderList()
            ElseIf whereis = "SyncZoho" Then

            Else 'Other status
                Dim log_row() As String
                For Each row As DataGridViewRow In DataGridView1.Rows
                    If CBool(row.Cells("chk").Value) Then

                        Dim sale_order_id As Integer
                        Dim sale_order_detail_id As Integer
                        Dim product_id As Integer
                        Dim quantity_to_move As Integer
                        Dim is_kit As Integer
                        Dim is_warehouse_location As Integer
                        Dim location_id As Integer
                        sale_order_id = row.Cells("sale_order_id").Value
                        sale_order_detail_id = row.Cells("sale_order_detail_id").Value
                        product_id = row.Cells("product_id").Value
                        quantity_to_move = row.Cells("quantity").Value
                        is_kit = row.Cells("is_kit").Value
                        ' A kit's location cell that is DBNull or contains only whitespace counts
                        ' as 0. A location of 0 means the return to pending does not move any
                        ' stock.
                        If IsDBNull(row.Cells("warehouse_type_id").Value) Then is_warehouse_location = 0 Else is_warehouse_location = row.Cells("warehouse_type_id").Value
                        If is_kit = 1 Then
                            If IsDBNull(row.Cells("location_id_kit").Value) Then
                                location_id = 0
                            Else
                                If row.Cells("location_id_kit").Value.ToString.Trim.Length > 0 Then
                                    location_id = row.Cells("location_id_kit").Value
                                Else
                                    location_id = 0
                                End If
                            End If
                        Else
                            If IsDBNull(row.Cells("location_id").Value) Then location_id = 0 Else location_id = row.Cells("location_id").Value
                        End If

                        is_kit = row.Cells("is_kit").Value
                        ' The final Else maps four action names to statuses: Pendiente to 1,
                        ' Entregado to 12, Embarcado to 11 and Separado cancelled to 15. Any other
                        ' name leaves the row unchanged.
                        Select Case whereis 'Change pending
                            Case "Pendiente"
                                ' An order that _ExistsPending reports as already returned to
                                ' pending once is logged and skipped. The log is opened right
                                ' away.
                                If _ExistsPending(sale_order_id) Then 'Si ya existe desde pendiente y regreso por error, se cancela este proceso pasa con el siguiente
                                    log_row = {sale_order_id, "ERROR", "El pedido ya se regreso a pendiente una vez"}
                                    WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(log_row)
                                    WarehouseDeliveryOrderListLog.Show()
                                    Continue For
                                Else
                                    If location_id <> 0 Then

                                        If RadMessageBox.Show("Al regresar este pedido: " & sale_order_id & " a pendiente, el stock regresara a la ubcacion seleccionada y se afectara el inventario. ¿Desea continuar?", "Atención", MessageBoxButtons.YesNo, RadMessageIcon.Question) = Windows.Forms.DialogResult.Yes Then
                                            If is_kit = 1 Then
                                                Dim ds_kit As DataSet = _getKitItems(product_id)
                                                For j As Integer = 0 To ds_kit.Tables(0).Rows.Count - 1
                                                    ' Stock is returned as a positive quantity with
                                                    ' movement type 2. In these calls 18 is the sixth
                                                    ' argument and location_id the seventh, a different
                                                    ' argument order from the cancel branch. Kit
                                                    ' components get P_quantity times the ordered
                                                    ' quantity.
                                                    _ProductStockUpdate(ds_kit.Tables(0).Rows(j)("P_kit_product_id"), ds_kit.Tables(0).Rows(j)("P_quantity") * quantity_to_move, 2, sale_order_id, "Pedido Cancelado", 18, location_id, "0.00", "0.00", "0.00", "0.00", "0.00", "0.00")
                                                Next
                                            Else
                                                _ProductStockUpdate(product_id, quantity_to_move, 2, sale_order_id, "Pedido Cancelado", 18, location_id, "0.00", "0.00", "0.00", "0.00", "0.00", "0.00")
                                            End If
                                        Else
                                            MsgBox("Este pedido:" & sale_order_id & " no fue modificado porque se cancelo la accion", 0 Or 64, "Aviso")
                                            Continue For
                                        End If
                                    End If
                                    ' The status becomes 1 after the confirmed stock return, or at
                                    ' once when no location is known. A refused confirmation skips
                                    ' this row.
                                    _updSaleOrderStatus(sale_order_id, sale_order_detail_id, 1)
                                End If
                            Case "Entregado"
                                _updSaleOrderStatus(sale_order_id, sale_order_detail_id, 12)
                            Case "Embarcado"
                                _updSaleOrderStatus(sale_order_id, sale_order_detail_id, 11)
                            Case "Separado cancelled"
                                _updSaleOrderStatus(sale_order_id, sale_order_detail_id, 15)
                        End Select
                    End If
                Next
                RadMessageBox.Show("El proceso termino con exito.", "Aviso", MessageBoxButtons.OK, RadMessageIcon.Info)
                Me._SearchWarehouseDeliveryOrderList()

            End If

        Catch ex As Exception
            ' Any exception from any branch ends here. The remaining rows are not processed, and
            ' rows already changed stay changed; the message and stack trace are shown without
            ' reloading the grid.
            RadMessageBox.Show(ex.Message & Environment.NewLine & ex.StackTrace, "Error", MessageBoxButtons.OK, RadMessageIcon.Error)
        End Try
    End Sub


End Class
