Option Compare Text

Imports System.IO
Imports System.Threading
Imports MerchantBLLWPF.Modelos
Imports MySqlConnector
Imports Newtonsoft.Json.Linq
Imports Telerik.WinControls

Partial Public Class WarehouseDeliveryOrderListByWarehouse
    Inherits Telerik.WinControls.UI.RadForm

    ''' <summary>
    ''' Runs the action picked in ActionMerchantCB on every checked row of DataGridView1. The file
    ''' sets Option Compare Text, so =, &lt;&gt;, Select Case and InStr without a compare argument
    ''' ignore case. "Fedex", "FEDEX" and "FedEx" therefore reach the same branch, and the UCase
    ''' calls below make no difference under that setting.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' This confirmation about the picking list appears for every action, including label
        ' download, carrier status refresh, Embarcado and Entregado. Answering No leaves before
        ' any grid row is read.
        Dim r As DialogResult = RadMessageBox.Show("¿Al imprimir estos pedidos generará un picking list, desea continuar?", "Aviso", MessageBoxButtons.YesNo, Telerik.WinControls.RadMessageIcon.Question)

        If r = DialogResult.No Then
            Return
        End If
        ' saleId, detailId, productId and qty are shared by every action branch. Each branch
        ' reassigns them from the current checked row before using them, so a value read for one
        ' row is never reused for the next. Each of these columns must hold a value on checked
        ' rows, because the Integer assignments cannot take a DBNull cell.
        Dim saleId As Integer
        Dim detailId As Integer
        ' saleStatusId is kept as text because it is only compared with "6" before printing. A
        ' numeric cell value of 6 converts to "6", so that comparison matches.
        Dim saleStatusId As String
        ' The carrier text drives every manipulation, printer and page-range choice in the print
        ' loop. An empty carrier matches no named carrier and no InStr test, so it always reaches
        ' the final Else of whichever chain it enters.
        Dim carrierService As String
        Dim productId As Integer
        Dim qty As Integer
        ' SelectedValue is compared by text with the action names below. A value that matches none
        ' of the ElseIf names ends the method silently, after the confirmation has already been
        ' answered.
        Dim actionType As String = CStr(ActionMerchantCB.SelectedValue)

        ' The log grid is cleared and reopened only for the two print actions. The download,
        ' carrier-status, Entregado and Embarcado branches leave any earlier log rows untouched
        ' and report through message boxes instead.
        If actionType = "ImprimirGuia" Or actionType = "ReImprimeGuia" Then

            ' The log grid is cleared first, so it shows only the results of this click. Each
            ' result row is {saleId, OK or ERROR, message}.
            WarehouseDeliveryOrderListLog.DataGridView1.Rows.Clear()
            ' warehouse_id is read only for the picking list, but it is set for both print
            ' actions.
            warehouse_id = CInt(WarehouseIdCB.SelectedValue.ToString)

            If actionType = "ImprimirGuia" Then
                ' Randomize seeds Rnd from the system timer. Without it, every run of the program
                ' would draw the same first folio number.
                Randomize()
                ' Rnd returns a Single in [0, 1). For example, Rnd 0.0482 gives Int(4820 + 1) =
                ' 4821. The result is never below 1 and never above 100000.
                Dim pickingRand As Integer = Int(100000 * Rnd() + 1)

                ' The folio is the random number followed by yyMMdd of today. For example, 4821
                ' gives "4821" plus six date digits. Because the number is between 1 and 100000, a
                ' folio has 7 to 12 characters.
                Dim folioPicking As String = pickingRand & String.Format("{0:yyMMdd}", DateTime.Now.AddDays(0))

                ' This first pass only registers checked rows under the new folio. No label is
                ' fetched and no status changes until the second loop below.
                For Each dgvr As DataGridViewRow In DataGridView1.Rows
                    ' The chk cell holds an Object. Nothing or False converts to False, so
                    ' unchecked rows and rows whose box was never touched are skipped.
                    If dgvr.Cells("chk").Value Then
                        saleId = dgvr.Cells("sale_order_id").Value
                        Dim productName As String = dgvr.Cells("product_name").Value
                        Dim supplierName As String = dgvr.Cells("supplier_name").Value

                        ' A row already in another picking list is only logged as ERROR here. It
                        ' is not unchecked, so the label loop below still prints it and updates
                        ' its status.
                        If ModelWarehouse._CanAddPickingList(saleId) Then
                            ' Every checked row of this click is added under the same folioPicking
                            ' and the warehouse picked in WarehouseIdCB, so one folio groups the
                            ' whole selection.
                            ModelWarehouse._addPickingList(saleId, folioPicking, warehouse_id)

                        Else
                            ' Log rows always have three text cells in the order order id, result,
                            ' message. saleId is converted to text when the array is built.
                            Dim row0 As String() = New String() {saleId, "ERROR", "Pedido en otro Picking List"}
                            WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row0)
                        End If

                    End If
                Next

                ' The picking list is printed once per click, after every checked row has been
                ' added under this folio, not once per row.
                If ModelWarehouse._CanPrintPickingList(folioPicking) Then

                    ' When _CanPrintPickingList refuses the folio, nothing is printed for it, but
                    ' the label loop below still runs for every checked row.
                    ModelWarehouse._printPickingList(folioPicking)

                End If

            End If

            ' Second pass over the same checked rows. ImprimirGuia reaches it after building the
            ' picking list; ReImprimeGuia comes straight here with no picking list.
            For Each dgvr As DataGridViewRow In DataGridView1.Rows
                ' The second pass reads every checked row again from the grid. A row skipped in
                ' the first pass for being in another picking list is still handled here.
                If dgvr.Cells("chk").Value Then
                    saleId = dgvr.Cells("sale_order_id").Value
                    detailId = dgvr.Cells("sale_order_detail_id").Value
                    ' The status comes from the grid as it was filled by the last search, not from
                    ' the database, so the 6-versus-other test below uses that loaded value.
                    saleStatusId = dgvr.Cells("sale_order_status_id").Value
                    productId = dgvr.Cells("product_id").Value
                    qty = dgvr.Cells("quantity").Value

                    ' A DBNull carrier becomes an empty string, so the carrier text is never
                    ' DBNull in the chains below.
                    If IsDBNull(dgvr.Cells("carrier_name").Value) Then
                        carrierService = ""
                    Else
                        carrierService = dgvr.Cells("carrier_name").Value
                    End If

                    ' The grid can hold "19" as the carrier. It is renamed to "99Min" here so that
                    ' the exact "99Min" tests in the print setup match it.
                    If carrierService = "19" Then
                        carrierService = "99Min"
                    End If

                    ' customerId picks the Select Case branch below, and it is also passed to most
                    ' converter calls, so ids that share a branch can still be told apart there.
                    Dim customerId As Integer = dgvr.Cells("customer_id").Value
                    Dim trakingShipping As String
                    ' Any failure while reading shipping_id_number leaves trakingShipping at "0",
                    ' the same sentinel the label calls use.
                    Try
                        If IsDBNull(dgvr.Cells("shipping_id_number")) Then
                            trakingShipping = 0
                        Else
                            trakingShipping = dgvr.Cells("shipping_id_number").Value

                        End If
                    Catch ex As Exception
                        trakingShipping = 0

                    End Try

                    ' The purchase order reference and the SKU are read without DBNull checks.
                    ' Both columns must therefore hold values on checked rows.
                    Dim noPurchaseOrder As String = dgvr.Cells("reference_order_number").Value
                    Dim sellerSku As String = dgvr.Cells("seller_sku").Value
                    Dim productName As String = dgvr.Cells("product_name").Value
                    Dim supplierName As String = dgvr.Cells("supplier_name").Value

                    ' Assigning the Integer 0 stores the string "0". Later the "MEL" and "FLA"
                    ' tests fail on it, customer 23 treats it as "not known yet", and the Len > 5
                    ' tests skip the download.
                    Dim trackingNumber As String
                    ' The tracking number matters in several places: the "MEL" and "FLA" substring
                    ' tests, the Len > 5 download guards for customers 100 and 102, the Paris
                    ' download and the re-read for customer 23.
                    If IsDBNull(dgvr.Cells("tracking_number").Value) Then
                        trackingNumber = 0
                    Else
                        trackingNumber = dgvr.Cells("tracking_number").Value
                    End If

                    Dim shipping_recipient As String

                    If IsDBNull(dgvr.Cells("shipping_recipient").Value) Then
                        shipping_recipient = "NA"
                    Else
                        shipping_recipient = dgvr.Cells("shipping_recipient").Value
                    End If


                    ' dsKit is Nothing unless isKit = 1. Every later read of dsKit sits inside an
                    ' isKit = 1 test, and new kit logic must keep that pairing.
                    Dim isKit As Integer = dgvr.Cells("is_kit").Value

                    Dim dsKit As DataSet
                    If isKit = 1 Then
                        dsKit = ModelWarehouse._getKitItems(productId)

                    Else
                        dsKit = Nothing
                    End If

                    ' "0" means "no label" in every branch below. The model calls return it on
                    ' failure, and every print decision tests imprimirB64 <> "0". A new label
                    ' source has to follow the same convention or its failures will be sent to the
                    ' printer.
                    Dim imprimirB64 As String = "0"

                    Dim base64 As String = "0"

                    Dim contenido As String = "0"
                    ' contenido carries text for the raw printer path. "0" means there is nothing
                    ' to send raw, so a branch prints raw only when it sets contenido and leaves
                    ' imprimirB64 at "0".
                    Dim transportista As String = "NA"
                    ' One branch per customer_id. Each branch gets the label in its own way, then
                    ' follows the same order: convert, manipulate, choose printer and page range,
                    ' print, update status, log.
                    Select Case customerId

                        ' Customers 27, 86 and 87 share one branch. Its label first passes through
                        ' the MEL, merge, stored or download chain and then through the carrier
                        ' printer chain further down, all using the same ws instance.
                        Case 27, 86, 87 '---------------------------------MERCADO LIBRE------------------------------------


                            ' These delivery types have no carrier label. Continue For moves to
                            ' the next row without changing the order status.
                            If carrierService = "to_be_agreed" Or carrierService = "Entrega Personal" Then
                                Dim row0 As String() = New String() {saleId, "ERROR", "No se puede imprimir guia de entrega personal"}
                                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row0)
                                Continue For
                            End If

                            ' countMultiguia decides between a live download, a merged multi-label
                            ' and a single stored label in the MEL test below.
                            Dim countMultiguia As Integer


                            ' A count of 1 or more means the order has several labels, and those
                            ' are merged into one document instead of being downloaded.
                            countMultiguia = ModelWarehouse._isMultiguia(saleId, 1)

                            ' ws serves both GetLabelPDF in the MEL path and every ManipulatePdf*
                            ' call in the printer chain at the end of this branch, so the Login
                            ' below covers all of them.
                            Dim ws As New MerchantBLLWPF.Modelos.mdlMercadoLibre
                            Dim ima As New mdlWalmart
                            ' Login runs for every Mercado Libre row, before ws is used for
                            ' GetLabelPDF or any ManipulatePdf* call below.
                            ws.Login()

                            ' A "MEL" tracking number with no multi-label is fetched live by
                            ' shipping id and manipulated per carrier. Every other Mercado Libre
                            ' case goes through the merged or stored label with an API download as
                            ' fallback.
                            If InStr(1, trackingNumber, "MEL", CompareMethod.Text) > 0 Then
                                ' Only a count of exactly 0 takes the live shipping-id download.
                                ' Any other count goes to the Else, where 1 or more merges and
                                ' anything below 1 reads the stored label.
                                If countMultiguia = 0 Then

                                    ' pdflib is created for Base64Converter, which finishes both
                                    ' the kit and the non-kit label in this path.
                                    Dim pdflib As New clsPDF
                                    If isKit = 1 Then
                                        Dim sellerSkuK As String = ""
                                        Dim productKitId As String = ""
                                        Dim KitQty As String = ""
                                        ' Each kit component adds one "sku:n/" piece, where n =
                                        ' component quantity × qty. For example, components A (2)
                                        ' and B (1) with qty 3 give "A:6/B:3/", "id:6/id:3/" and
                                        ' "6/3/".
                                        For x = 0 To dsKit.Tables(0).Rows.Count - 1
                                            sellerSkuK += dsKit.Tables(0).Rows(x)("seller_sku") & ":" & dsKit.Tables(0).Rows(x)("P_quantity") * qty & "/"
                                            productKitId += dsKit.Tables(0).Rows(x)("P_kit_product_id") & ":" & dsKit.Tables(0).Rows(x)("P_quantity") * qty & "/"
                                            KitQty += dsKit.Tables(0).Rows(x)("P_quantity") * qty & "/"
                                        Next

                                        ' contenido stays "0" on every Mercado Libre path, so this
                                        ' branch always ends in the PDF print calls or the error
                                        ' row, never in the raw printer path.
                                        contenido = "0"
                                        ' The label is requested with the shipping id, not the
                                        ' tracking number. It goes straight into the carrier
                                        ' manipulation with no "0" test in between, so only the
                                        ' final test after the printer chain decides whether it
                                        ' prints.
                                        imprimirB64 = ws.GetLabelPDF(trakingShipping, saleId)

                                        ' The carrier names here must match the grid text exactly,
                                        ' apart from case. A name that matches nothing falls to
                                        ' Case Else.
                                        Select Case carrierService
                                            Case "Paquetexpress normal a domicilio"
                                                imprimirB64 = ws.ManipulatePdfMEL(imprimirB64, saleId)
                                            Case "Estafeta Estándar Domicilio"
                                                imprimirB64 = ws.ManipulatePdfEstafeta(imprimirB64, saleId)
                                            ' Note the two spaces in "DHL  a sucursal". A grid
                                            ' value written with one space does not match this
                                            ' Case and falls to Case Else. The same exact list is
                                            ' repeated in the printer chain below.
                                            Case "DHL", "FedEx a sucursal", "Express", "FedEx Express Saver", "DHL  a sucursal"
                                                imprimirB64 = ws.ManipulatePdfDHL(imprimirB64, saleId)

                                            Case Else

                                                imprimirB64 = ws.ManipulatePdfMEL(imprimirB64, saleId)

                                        End Select

                                        ' pdflib.Base64Converter gets the plain sellerSku and qty
                                        ' in both the kit and the non-kit path.
                                        imprimirB64 = pdflib.Base64Converter(imprimirB64, saleId, productId, sellerSku, qty, carrierService, customerId, noPurchaseOrder)

                                    Else
                                        contenido = "0"
                                        imprimirB64 = ws.GetLabelPDF(trakingShipping, saleId)

                                        Select Case carrierService
                                            Case "Paquetexpress normal a domicilio"
                                                imprimirB64 = ws.ManipulatePdfMEL(imprimirB64, saleId)
                                            Case "Estafeta Estándar Domicilio"
                                                imprimirB64 = ws.ManipulatePdfEstafeta(imprimirB64, saleId)
                                            Case "DHL", "FedEx a sucursal", "Express", "FedEx Express Saver", "DHL  a sucursal"
                                                imprimirB64 = ws.ManipulatePdfDHL(imprimirB64, saleId)
                                            ' In the non-kit path an unmatched carrier keeps the
                                            ' label exactly as GetLabelPDF returned it, while the
                                            ' kit path above applies ManipulatePdfMEL in its Case
                                            ' Else.
                                            Case Else

                                        End Select
                                        ' The converter takes the label after the carrier
                                        ' manipulation, so it works on the already manipulated
                                        ' document.
                                        imprimirB64 = pdflib.Base64Converter(imprimirB64, saleId, productId, sellerSku, qty, carrierService, customerId, noPurchaseOrder)

                                    End If


                                Else
                                    ' This Else is reached for a "MEL" tracking number whose
                                    ' multi-label count is not 0.
                                    contenido = "0"

                                    ' With several labels, the merge result is final. An error row
                                    ' is logged when it fails, and the API download below is then
                                    ' tried as well.
                                    If countMultiguia >= 1 Then
                                        ' The count from _isMultiguia is passed on unchanged,
                                        ' together with the constant 1 and the carrier text that
                                        ' the stored-label lookup also receives.
                                        imprimirB64 = ModelWarehouse._mergeTrackingLabelBase4(saleId, countMultiguia, 1, carrierService)

                                        If imprimirB64 = "0" Then
                                            Dim row0 As String() = New String() {saleId, "ERROR", "No se pudo unir multiguia, revise que las guias esten correctas"}
                                            WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row0)
                                        End If

                                    Else
                                        ' A single label is read from the stored tracking label
                                        ' first. The download below runs only when nothing is
                                        ' stored.
                                        imprimirB64 = ModelWarehouse._getTrackingNumberBase64(saleId, 1, False)

                                    End If

                                    ' The order is merged or stored label first, live download
                                    ' last. A second "0" check follows, so failing both logs one
                                    ' error.
                                    If imprimirB64 = "0" Then
                                        ' The API download gets the plain sellerSku and qty even
                                        ' for a kit. The kit strings are only applied afterwards
                                        ' by _base64converter.
                                        imprimirB64 = ModelWarehouse._downloadB64_MLLabel_BETA(saleId, trakingShipping, productId, sellerSku, qty, carrierService)
                                    End If


                                    If imprimirB64 = "0" Then
                                        Dim row0 As String() = New String() {saleId, "ERROR", "No se ha creado guia o no se puede descargar de api"}
                                        WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row0)
                                    Else

                                        ' The kit SKU and quantity strings are "+"-joined per
                                        ' component. For example, components A with quantity 2 and
                                        ' B with quantity 1, with qty 3, give sellerSkuK "A+B+"
                                        ' and productKitId "6+3+".
                                        If isKit = 1 Then
                                            Dim sellerSkuK As String = ""
                                            Dim productKitId As String = ""
                                            For x = 0 To dsKit.Tables(0).Rows.Count - 1
                                                sellerSkuK += dsKit.Tables(0).Rows(x)("seller_sku") & "+"
                                                ' This loop multiplies the component's "quantity"
                                                ' column, while the matching non-MEL loop below
                                                ' multiplies "p_quantity". Both column names must
                                                ' therefore be present in the kit table.
                                                productKitId += dsKit.Tables(0).Rows(x)("quantity") * qty & "+"
                                            Next

                                            ' For a kit, the "+"-joined SKU text and the
                                            ' "+"-joined quantity text take the places of
                                            ' sellerSku and qty in the converter call.
                                            imprimirB64 = ModelWarehouse._base64converter(imprimirB64, saleId, productId, sellerSkuK, productKitId, carrierService, customerId, noPurchaseOrder)

                                        Else

                                            imprimirB64 = ModelWarehouse._base64converter(imprimirB64, saleId, productId, sellerSku, qty, carrierService, customerId, noPurchaseOrder)

                                        End If

                                    End If

                                End If

                            Else
                                ' Non-"MEL" tracking numbers come here, including the "0" that
                                ' DBNull tracking cells became. No live GetLabelPDF call is made
                                ' on this path.
                                contenido = "0"

                                ' Same fallback chain as the non-MEL path above: merge or stored
                                ' label, then API download, then error.
                                If countMultiguia >= 1 Then
                                    imprimirB64 = ModelWarehouse._mergeTrackingLabelBase4(saleId, countMultiguia, 1, carrierService)

                                    If imprimirB64 = "0" Then
                                        Dim row0 As String() = New String() {saleId, "ERROR", "No se pudo unir multiguia, revise que las guias esten correctas"}
                                        WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row0)

                                    End If
                                Else
                                    imprimirB64 = ModelWarehouse._getTrackingNumberBase64(saleId, 1, False)

                                End If

                                If imprimirB64 = "0" Then
                                    imprimirB64 = ModelWarehouse._downloadB64_MLLabel_BETA(saleId, trakingShipping, productId, sellerSku, qty, carrierService)
                                End If
                                If imprimirB64 = "0" Then
                                    Dim row0 As String() = New String() {saleId, "ERROR", "No se ha creado guia o no se puede descargar de api"}
                                    WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row0)
                                Else

                                    If isKit = 1 Then
                                        Dim sellerSkuK As String = ""
                                        Dim productKitId As String = ""
                                        For x = 0 To dsKit.Tables(0).Rows.Count - 1
                                            sellerSkuK += dsKit.Tables(0).Rows(x)("seller_sku") & "+"
                                            ' With p_quantity 2 and qty 3, this component adds
                                            ' "6+". A kit of two components therefore ends with a
                                            ' trailing "+", as in "6+3+".
                                            productKitId += dsKit.Tables(0).Rows(x)("p_quantity") * qty & "+"
                                        Next

                                        imprimirB64 = ModelWarehouse._base64converter(imprimirB64, saleId, productId, sellerSkuK, productKitId, carrierService, customerId, noPurchaseOrder)

                                    Else
                                        imprimirB64 = ModelWarehouse._base64converter(imprimirB64, saleId, productId, sellerSku, qty, carrierService, customerId, noPurchaseOrder)

                                    End If
                                End If
                            End If

                            ' All print settings below are chosen by carrierService text.
                            ' pageRange strings are passed to the print call unchanged.
                            If imprimirB64 <> "0" And Not IsNothing(imprimirB64) Then
                                ' One command object serves every configuration lookup in this
                                ' chain. Each branch sets CommandText before _execScalar, so only
                                ' the last query set in that branch determines printer or
                                ' pageRange.
                                Dim cmd As New MySqlCommand
                                ' Branches that never set printer keep "LASER", so they always use
                                ' the laser call with their crop flag.
                                Dim printer As String = "LASER"
                                Dim pageRange As String = Nothing
                                Dim crop As Boolean
                                ' Every branch below sets pagesPrint to 1, so each print call for
                                ' this customer group asks for one copy.
                                Dim pagesPrint As Integer
                                ' These Mercado Libre carriers always go to ZEBRA regardless of
                                ' m_configuration, with the Bluexpress manipulation and no crop.
                                If carrierService = "Bluexpress Sobredimensionados" Or carrierService = "MEL Distribution" Or carrierService = "MercadoEnvio" Then


                                    ' This branch leaves pageRange at Nothing, so these three
                                    ' carriers pass Nothing to the Zebra call, as the 99Min branch
                                    ' does.
                                    printer = "ZEBRA"
                                    imprimirB64 = ws.ManipulatePdfBlueMeli(imprimirB64, saleId)
                                    crop = False
                                    pagesPrint = 1
                                ElseIf carrierService = "BLUEXPRESS" Then
                                    pageRange = "x-x"
                                    printer = "ZEBRA"
                                    imprimirB64 = ws.ManipulatePdfWMBluexpress(imprimirB64, saleId)
                                    crop = False
                                    pagesPrint = 1
                                ElseIf carrierService = "STARKEN" Then
                                    pageRange = "x-x"
                                    printer = "ZEBRA"
                                    imprimirB64 = ws.ManipulatePdfWMStarken(imprimirB64, saleId)
                                    crop = False
                                    pagesPrint = 1

                                ElseIf carrierService = "FedEx a sucursal" Or carrierService = "Express" Or carrierService = "DHL" Or carrierService = "FedEx Express Saver" Or carrierService = "DHL  a sucursal" Then
                                    ' These exact names are tested before the broader FEDEX
                                    ' substring test below, so "FedEx a sucursal" and "FedEx
                                    ' Express Saver" get a fixed "x-x" range, no ManipulatePdf
                                    ' call and crop False, instead of the PRINT_RANGE_FEDEX path.
                                    cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'LABEL_PRINT_ML_FEDEX';"
                                    ' The configured printer text is compared with "ZEBRA" after
                                    ' the chain. Any other stored value sends these labels to the
                                    ' laser call.
                                    printer = ModelMain._execScalar(cmd)
                                    pageRange = "x-x"
                                    crop = False
                                    pagesPrint = 1

                                ElseIf InStr(1, UCase(carrierService), "FEDEX") > 0 Then
                                    ' A single FedEx label takes its page range from
                                    ' PRINT_RANGE_FEDEX. A merged multi-label uses the fixed "x-x"
                                    ' range.
                                    If countMultiguia = 0 Then
                                        cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'PRINT_RANGE_FEDEX';"

                                        ' The configured range text is passed to the print call as
                                        ' it is stored, with no parsing here.
                                        pageRange = ModelMain._execScalar(cmd)
                                    Else
                                        pageRange = "x-x"
                                    End If

                                    cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'LABEL_PRINT_ML_FEDEX';"
                                    printer = ModelMain._execScalar(cmd)
                                    ' Only this FEDEX substring path applies ws.ManipulatePdf and
                                    ' sets crop True among the configured-printer carriers of this
                                    ' group.
                                    imprimirB64 = ws.ManipulatePdf(imprimirB64, saleId)
                                    crop = True
                                    pagesPrint = 1
                                ElseIf carrierService.ToUpper = "REDPACK" Then

                                    ' REDPACK reads the FedEx page-range and printer keys, so
                                    ' changing those keys changes REDPACK too. crop is set to
                                    ' False here.
                                    cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'PRINT_RANGE_FEDEX';"

                                    pageRange = ModelMain._execScalar(cmd)
                                    cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'LABEL_PRINT_ML_FEDEX';"
                                    printer = ModelMain._execScalar(cmd)
                                    imprimirB64 = ws.ManipulatePdfRedPack(imprimirB64, saleId)
                                    crop = False
                                    pagesPrint = 1

                                ElseIf carrierService.ToUpper = "PAQUETEXPRESS" Then
                                    ' Only a carrier equal to "PAQUETEXPRESS", ignoring case,
                                    ' reaches this branch. It gets no ManipulatePdf* call and
                                    ' prints with crop True.
                                    cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'PRINT_RANGE_PAQUETE_EXPRESS';"
                                    pageRange = ModelMain._execScalar(cmd)
                                    cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'LABEL_PRINT_ML_PAQUETEXPRESS';"

                                    printer = ModelMain._execScalar(cmd)
                                    crop = True
                                    pagesPrint = 1

                                ElseIf InStr(1, UCase(carrierService), "ESTAFETA") > 0 Then
                                    ' A name such as "Estafeta Estándar Domicilio" on the MEL path
                                    ' already went through ManipulatePdfEstafeta above, and it is
                                    ' manipulated again here with ManipulatePdfEstafeta2.
                                    imprimirB64 = ws.ManipulatePdfEstafeta2(imprimirB64, saleId)
                                    cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'PRINT_RANGE_ESTAFETA';"
                                    pageRange = ModelMain._execScalar(cmd)
                                    cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'LABEL_PRINT_ML_ESTAFETA';"
                                    printer = ModelMain._execScalar(cmd)
                                    crop = False
                                    pagesPrint = 1
                                ElseIf InStr(1, UCase(carrierService), "HANDU") > 0 Or InStr(1, UCase(carrierService), "HANDU-NAL") > 0 Then
                                    ' Any name containing HANDU, HANDU-NAL included, matches the
                                    ' first substring test. The range is fixed at "1-1" and only
                                    ' the printer comes from configuration.
                                    cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'LABEL_PRINT_ML_HANDU';"

                                    printer = ModelMain._execScalar(cmd)
                                    pageRange = "1-1"
                                    crop = True
                                    pagesPrint = 1

                                ElseIf carrierService = "Paquetexpress normal a domicilio" Then


                                    ' "Paquetexpress normal a domicilio" does not equal
                                    ' "PAQUETEXPRESS", so it skips that branch and reaches this
                                    ' one. It shares the MelDistribucion printer key.
                                    cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'PRINT_RANGE_MELI';"
                                    ' On the MEL path this carrier was already given
                                    ' ManipulatePdfMEL, and ManipulatePdfPaqueteExpress below runs
                                    ' on that result.
                                    pageRange = ModelMain._execScalar(cmd)
                                    cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'LABEL_PRINT_ML_MelDistribucion';"
                                    printer = ModelMain._execScalar(cmd)
                                    imprimirB64 = ws.ManipulatePdfPaqueteExpress(imprimirB64, saleId)

                                    crop = False
                                    pagesPrint = 1
                                ElseIf carrierService = "MEL Distribution" Or carrierService = "Agencias Mercado Libre" Then

                                    ' The first branch of this chain already catches "MEL
                                    ' Distribution", because the first matching branch wins. Only
                                    ' "Agencias Mercado Libre" arrives here with the
                                    ' MelDistribucion keys and no manipulation.
                                    cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'PRINT_RANGE_MELI';"
                                    pageRange = ModelMain._execScalar(cmd)
                                    cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'LABEL_PRINT_ML_MelDistribucion';"
                                    printer = ModelMain._execScalar(cmd)


                                    crop = False
                                    pagesPrint = 1
                                ElseIf carrierService = "IENVIOS" Then
                                    ' IENVIOS reads its own range and printer keys and gets
                                    ' ManipulatePdfIENVIOS before printing.
                                    cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'PRINT_RANGE_IENVIOS';"
                                    pageRange = ModelMain._execScalar(cmd)
                                    cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'LABEL_PRINT_ML_IENVIOS';"
                                    printer = ModelMain._execScalar(cmd)
                                    imprimirB64 = ws.ManipulatePdfIENVIOS(imprimirB64, saleId)


                                    crop = False
                                    pagesPrint = 1
                                ElseIf carrierService = "99Min" Then

                                    ' pageRange is never set on this path, so the print call gets
                                    ' Nothing as the range.
                                    cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'LABEL_PRINT_ML_99MIN';"
                                    ' This matches the grid value "19" after it was renamed to
                                    ' "99Min" near the top of the loop, as well as a literal
                                    ' "99Min".
                                    printer = ModelMain._execScalar(cmd)

                                    imprimirB64 = ws.ManipulatePdf99Min(imprimirB64, saleId)
                                    crop = False
                                    pagesPrint = 1
                                Else
                                    ' Unmatched carriers print on LASER with no manipulation and
                                    ' the "x-x" range.
                                    pageRange = "x-x"
                                    ' printer stays "LASER" here, so an unmatched carrier takes
                                    ' the laser call with range "x-x" and crop False.
                                    crop = False
                                    pagesPrint = 1
                                End If

                                ' Only the value ZEBRA, in any case, goes to the label printer.
                                ' Any other value, including one read from m_configuration, takes
                                ' the laser path with the crop flag and page range set above.
                                If printer = "ZEBRA" Then
                                    ' The label text is not passed to either print call. Printing
                                    ' finds the label by saleId, so the download, conversion and
                                    ' ManipulatePdf* calls above must finish before this point.
                                    ModelWarehouse._printLabel_Zebra(saleId, pagesPrint, pageRange)
                                Else
                                    ' crop is only passed to the laser call. The Zebra call takes
                                    ' saleId, the copy count and the range.
                                    ModelWarehouse._printLabel_Laser(saleId, pagesPrint, pageRange, crop)
                                End If

                                ' Only an order whose status is still 6 is moved to 7. For any
                                ' other status the order status is left alone and 7 is only added
                                ' as a tracking entry, so reprinting does not change a later
                                ' status.
                                If saleStatusId = "6" Then
                                    ModelSales._updSaleOrderStatus(saleId, detailId, 7)
                                Else
                                    ' For a reprint of an order already past 6, only a tracking
                                    ' entry for 7 is added, so the order keeps its later status.
                                    ModelSales._addSaleTracking(saleId, detailId, 7)


                                End If
                                ' An OK row is logged only after printing and the status update
                                ' have both run.
                                Dim row0 As String() = New String() {saleId, "OK", "Guia impresa correctamente"}
                                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row0)
                            ElseIf contenido <> "0" And Not IsNothing(contenido) Then
                                RAWPOSPrinter.SendStringToPrinter(ModelUser.ds_userinfo.Tables(0).Rows(0)("printer1"), contenido)
                                If saleStatusId = "6" Then
                                    ModelSales._updSaleOrderStatus(saleId, detailId, 7)
                                Else
                                    ModelSales._addSaleTracking(saleId, detailId, 7)


                                End If
                                Dim row0 As String() = New String() {saleId, "OK", "Guia impresa correctamente"}
                                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row0)

                            Else
                                ' This row is written when the final label is "0" or Nothing. When
                                ' the stored and download chain above has already logged its own
                                ' error, the same order gets a second ERROR row here.
                                Dim row0 As String() = New String() {saleId, "ERROR", "No se puede imprimir guia"}
                                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row0)


                            End If

                        ' Customer 23 downloads first. The stored tracking label is used only when
                        ' the download returns "0" or Nothing, in the Else further down.
                        Case 23

                            ' For a kit, only the first component's SKU and its p_quantity × qty
                            ' are sent. For example, p_quantity 2 with qty 3 sends 6.
                            If isKit = 1 Then
                                ' For a kit, p_quantity 2 with qty 3 sends the first component's
                                ' SKU with 6. Other components are not passed to this download.
                                imprimirB64 = ModelWarehouse._downloadB64_LNLabel_BETA(saleId, trakingShipping, noPurchaseOrder, productId, dsKit.Tables(0).Rows(0)("seller_sku"), dsKit.Tables(0).Rows(0)("p_quantity") * qty)
                            Else
                                imprimirB64 = ModelWarehouse._downloadB64_LNLabel_BETA(saleId, trakingShipping, noPurchaseOrder, productId, sellerSku, qty)
                            End If

                            ' transportista is set here but not read later in this method.
                            transportista = "Fedex"

                            ' A label that is neither "0" nor Nothing goes on to the tracking
                            ' re-check and the carrier chain. The stored-label fallback is in the
                            ' Else.
                            If imprimirB64 <> "0" And Not IsNothing(imprimirB64) Then
                                ' The grid value was loaded before the label download. The header
                                ' is read again, and if it is still "0" the row is logged as an
                                ' error and skipped with no status change.
                                If trackingNumber = "0" Then

                                    Dim cmdTrack As New MySqlCommand
                                    cmdTrack.CommandText = "SELECT tracking_number FROM sale_order_header WHERE sale_order_id = " & saleId
                                    ' The re-read value is only used for the "0" test that
                                    ' follows. It is not passed to any print or status call.
                                    trackingNumber = ModelMain._execScalar(cmdTrack)

                                    If trackingNumber = "0" Then
                                        Dim rowErr As String() = New String() {saleId, "ERROR", "No se pudo imprimir guia"}
                                        WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(rowErr)
                                        Continue For
                                    End If
                                End If
                                Dim cmd As New MySqlCommand
                                ' wsLN supplies the ManipulatePdf, ManipulateLinio99minutos and
                                ' ManipulatePdfClubPremier calls of this chain.
                                Dim wsLN As New MerchantBLLWPF.Modelos.mdlLinio
                                Dim printer As String = "LASER"
                                ' pageRange has no initial value, but every branch of the chain
                                ' below assigns it before the print call.
                                Dim pageRange As String
                                Dim crop As Boolean
                                Dim pagesPrint As Integer
                                ' For FedEx in this branch crop is False, and the page range
                                ' is fixed at "1-1" instead of being read from configuration.
                                If InStr(1, UCase(carrierService), "FEDEX") > 0 Then
                                    ' LABEL_PRINT_LN_FEDEX decides the printer for every carrier
                                    ' name containing FEDEX in this branch.
                                    cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'LABEL_PRINT_LN_FEDEX';"
                                    printer = ModelMain._execScalar(cmd)
                                    pageRange = "1-1"
                                    imprimirB64 = wsLN.ManipulatePdf(imprimirB64, saleId)
                                    crop = False
                                    pagesPrint = 1
                                ElseIf InStr(1, UCase(carrierService), "ESTAFETA") > 0 Then
                                    ' Estafeta names here read no key and apply no manipulation.
                                    ' printer stays "LASER", so they go to the laser call with
                                    ' "1-1".
                                    pageRange = "1-1"
                                    crop = False
                                    pagesPrint = 1

                                ElseIf InStr(1, carrierService, "DHL") > 0 Or InStr(1, carrierService, "Express") > 0 Or InStr(1, carrierService, "Estándar") > 0 Or InStr(1, carrierService, "Linio Fleet - Vans") > 0 Then
                                    ' Under Option Compare Text these InStr tests ignore case.
                                    ' Names containing FEDEX or ESTAFETA were already taken by the
                                    ' branches above, so for example "FedEx Express" never reaches
                                    ' this branch.
                                    pageRange = "1-2"
                                    crop = False
                                    pagesPrint = 1
                                ElseIf InStr(1, UCase(carrierService), "HANDU") > 0 Or InStr(1, UCase(carrierService), "HANDU-NAL") > 0 Then
                                    ' HANDU names read LABEL_PRINT_LN_HANDU and are cropped with
                                    ' range "1-1". The HANDU-NAL test adds no case that the HANDU
                                    ' test does not already match.
                                    cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'LABEL_PRINT_LN_HANDU';"

                                    printer = ModelMain._execScalar(cmd)
                                    pageRange = "1-1"
                                    crop = True
                                    pagesPrint = 1
                                ElseIf InStr(1, UCase(carrierService), "99 MINUTOS") > 0 Or InStr(1, UCase(carrierService), "99 MINUTOS-NAL") > 0 Then


                                    ' "99 MINUTOS-NAL" contains "99 MINUTOS", so both names match
                                    ' the first test and get ManipulateLinio99minutos with crop
                                    ' True.
                                    cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'LABEL_PRINT_LN_99MINUTOS';"
                                    printer = ModelMain._execScalar(cmd)
                                    pageRange = "1-1"

                                    imprimirB64 = wsLN.ManipulateLinio99minutos(imprimirB64, saleId)
                                    crop = True
                                    pagesPrint = 1
                                Else
                                    pageRange = "x-x"
                                    ' Every Linio carrier that matches no test above gets the
                                    ' ClubPremier manipulation.
                                    imprimirB64 = wsLN.ManipulatePdfClubPremier(imprimirB64, saleId)
                                    crop = False
                                    pagesPrint = 1
                                End If

                                ' As in the other branches, the printer is chosen only by the
                                ' exact text "ZEBRA", ignoring case. Any other configured value
                                ' prints on the laser call.
                                If printer = "ZEBRA" Then
                                    ModelWarehouse._printLabel_Zebra(saleId, pagesPrint, pageRange)
                                Else
                                    ModelWarehouse._printLabel_Laser(saleId, pagesPrint, pageRange, crop)
                                End If
                                If saleStatusId = "6" Then
                                    ModelSales._updSaleOrderStatus(saleId, detailId, 7)
                                Else
                                    ModelSales._addSaleTracking(saleId, detailId, 7)


                                End If
                                Dim row0 As String() = New String() {saleId, "OK", "Guia impresa correctamente"}
                                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row0)
                            Else
                                ' The Linio download failed, so the stored tracking label is used
                                ' instead. This path applies no ManipulatePdf* call before
                                ' printing.
                                imprimirB64 = ModelWarehouse._getTrackingNumberBase64(saleId, 1, False)

                                ' The stored label comes back as "0" or Nothing when nothing
                                ' usable exists. Both cases log the error and leave the status
                                ' unchanged.
                                If imprimirB64 = "0" Or IsNothing(imprimirB64) Then
                                    Dim row0 As String() = New String() {saleId, "ERROR", "No se pudo imprimir guia, base64 corrupto"}
                                    WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row0)
                                Else

                                    ' A kit uses only the first component and its "quantity"
                                    ' column × qty.
                                    If isKit = 1 Then
                                        ' This kit call multiplies the first component's
                                        ' "quantity" column, while the download above used
                                        ' "p_quantity".
                                        imprimirB64 = ModelWarehouse._base64converter(imprimirB64, saleId, productId, dsKit.Tables(0).Rows(0)("seller_sku"), dsKit.Tables(0).Rows(0)("quantity") * qty, carrierService, customerId, noPurchaseOrder)

                                    Else
                                        imprimirB64 = ModelWarehouse._base64converter(imprimirB64, saleId, productId, sellerSku, qty, carrierService, customerId, noPurchaseOrder)

                                    End If

                                    Dim cmd As New MySqlCommand
                                    Dim printer As String = "LASER"
                                    Dim pageRange As String
                                    Dim crop As Boolean
                                    Dim pagesPrint As Integer
                                    ' This fallback chain differs from the one above. FEDEX is
                                    ' cropped and not manipulated, UPS has its own branch, and
                                    ' there is no 99 MINUTOS or ClubPremier step, so such carriers
                                    ' reach the final Else as stored.
                                    If InStr(1, UCase(carrierService), "FEDEX") > 0 Then
                                        cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'LABEL_PRINT_LN_FEDEX';"
                                        printer = ModelMain._execScalar(cmd)
                                        pageRange = "1-1"
                                        crop = True
                                        pagesPrint = 1
                                    ElseIf InStr(1, UCase(carrierService), "ESTAFETA") > 0 Then
                                        pageRange = "1-1"
                                        crop = False
                                        pagesPrint = 1
                                    ElseIf InStr(1, carrierService, "DHL") > 0 Or InStr(1, carrierService, "Express") > 0 Then
                                        pageRange = "1-2"
                                        crop = False
                                        pagesPrint = 1
                                    ElseIf InStr(1, carrierService, "UPS") > 0 Or InStr(1, carrierService, "UPS") > 0 Then
                                        ' A carrier containing "UPS" prints with range "1-1" and
                                        ' crop True on the laser call.
                                        pageRange = "1-1"
                                        crop = True
                                        pagesPrint = 1
                                    ElseIf InStr(1, UCase(carrierService), "HANDU") > 0 Or InStr(1, UCase(carrierService), "HANDU-NAL") > 0 Then
                                        cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'LABEL_PRINT_LN_HANDU';"

                                        printer = ModelMain._execScalar(cmd)
                                        pageRange = "1-1"
                                        crop = True
                                        pagesPrint = 1
                                    Else
                                        pageRange = "x-x"
                                        crop = False
                                        pagesPrint = 1
                                    End If

                                    If printer = "ZEBRA" Then
                                        ModelWarehouse._printLabel_Zebra(saleId, pagesPrint, pageRange)
                                    Else
                                        ModelWarehouse._printLabel_Laser(saleId, pagesPrint, pageRange, crop)
                                    End If

                                    If saleStatusId = "6" Then
                                        ModelSales._updSaleOrderStatus(saleId, detailId, 7)
                                    Else
                                        ModelSales._addSaleTracking(saleId, detailId, 7)


                                    End If
                                    Dim row0 As String() = New String() {saleId, "OK", "Guia impresa correctamente"}
                                    WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row0)

                                End If
                            End If

                        ' Customer 81 always ends up printing whatever ContMultiguia returns, so
                        ' the PANGEA call only adds side effects of the download itself.
                        Case 81 'Walmart especial
                            ' A tracking number containing "FLA" skips the PANGEA download, and
                            ' the label then comes only from ContMultiguia.
                            If InStr(1, trackingNumber, "FLA", CompareMethod.Text) > 0 Then

                                imprimirB64 = "0"
                            Else
                                If isKit = 1 Then
                                    ' A kit sends the first component's SKU with P_quantity × qty.
                                    ' For example, 2 × 3 gives 6.
                                    imprimirB64 = ModelWarehouse._downloadB64_WMLabel_PANGEA(saleId, noPurchaseOrder, productId, dsKit.Tables(0).Rows(0)("seller_sku"), dsKit.Tables(0).Rows(0)("P_quantity") * qty, trackingNumber, trakingShipping)

                                Else
                                    imprimirB64 = ModelWarehouse._downloadB64_WMLabel_PANGEA(saleId, noPurchaseOrder, productId, sellerSku, qty, trackingNumber, trakingShipping)

                                End If

                            End If

                            Dim countMultiguia As Integer


                            ' The count is passed straight to ContMultiguia with the order and
                            ' carrier, and is not tested here.
                            countMultiguia = ModelWarehouse._isMultiguia(saleId, 1)


                            ' imprimirB64 is replaced here by whatever ContMultiguia returns,
                            ' whatever the branch above produced.
                            imprimirB64 = ContMultiguia(countMultiguia, saleId, carrierService)

                            ' Results of 100 characters or fewer, "0" included, are not converted.
                            ' Shorter text is not treated as a label document.
                            If Len(imprimirB64) > 100 Then

                                ' The converter gets the plain sellerSku and qty even for kits,
                                ' unlike the kit values sent to PANGEA above.
                                imprimirB64 = ModelWarehouse._base64converter(imprimirB64, saleId, productId, sellerSku, qty, carrierService, customerId, noPurchaseOrder)
                            End If


                            ' walWrapper supplies every manipulation in this customer's printer
                            ' chain.
                            Dim walWrapper As New mdlWalmart

                            ' A result of 100 characters or fewer that is neither "0" nor Nothing
                            ' skipped the converter, yet it still passes this test and is printed
                            ' as it is.
                            If imprimirB64 <> "0" And Not IsNothing(imprimirB64) Then


                                Dim cmd As New MySqlCommand
                                Dim printer As String = "LASER"
                                Dim pageRange As String
                                Dim crop As Boolean
                                Dim pagesPrint As Integer
                                ' "BLUEXPRESS" must match the whole carrier text, ignoring case.
                                ' It always prints on ZEBRA after the Bluexpress manipulation.
                                If carrierService = "BLUEXPRESS" Then

                                    pageRange = "x-x"
                                    printer = "ZEBRA"
                                    imprimirB64 = walWrapper.ManipulatePdfWMBluexpress(imprimirB64, saleId)
                                    crop = False
                                    pagesPrint = 1
                                ElseIf InStr(1, UCase(carrierService), "FEDEX") > 0 Or carrierService = "1" Then

                                    ' A carrier value of "1" is routed the same way as any name
                                    ' containing FEDEX for this customer.
                                    cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'LABEL_PRINT_WM_FEDEX';"
                                    printer = ModelMain._execScalar(cmd)
                                    ' For this customer ManipulatePdf runs for every FEDEX name
                                    ' and for carrier "1", with range "1-1" and no crop.
                                    imprimirB64 = walWrapper.ManipulatePdf(imprimirB64, saleId)
                                    pageRange = "1-1"
                                    crop = False
                                    pagesPrint = 1
                                ElseIf carrierService = "ESTAFETA" Then

                                    ' Only a carrier equal to "ESTAFETA" comes here. "Estafeta
                                    ' Estándar Domicilio" fails this equality and, because it
                                    ' contains "Estándar", reaches the "1-2" branch below instead.
                                    pageRange = "1-1"

                                    imprimirB64 = walWrapper.ManipulatePdfEstafeta(imprimirB64, saleId)
                                    crop = False
                                    pagesPrint = 1
                                ElseIf InStr(1, UCase(carrierService), "REDPACK") > 0 Then

                                    ' Any name containing REDPACK prints on ZEBRA with range "x-x"
                                    ' after ManipulatePdfRedPack.
                                    pageRange = "x-x"
                                    ' For this customer REDPACK always prints on ZEBRA, while the
                                    ' Mercado Libre branch reads REDPACK from the FedEx keys.
                                    printer = "ZEBRA"
                                    imprimirB64 = walWrapper.ManipulatePdfRedPack(imprimirB64, saleId)
                                    crop = False
                                    pagesPrint = 1
                                ElseIf carrierService.ToUpper = "PAQUETEXPRESS" Then
                                    ' An exact "PAQUETEXPRESS" reads LABEL_PRINT_WM_PAQUETEXPRESS
                                    ' and gets no manipulation.
                                    cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'LABEL_PRINT_WM_PAQUETEXPRESS';"

                                    printer = ModelMain._execScalar(cmd)

                                    pageRange = "x-x"
                                    crop = False
                                    pagesPrint = 1
                                ElseIf InStr(1, carrierService, "DHL") > 0 Or InStr(1, carrierService, "Express") > 0 Or InStr(1, carrierService, "Estándar") > 0 Then
                                    ' These names print on LASER with range "1-2" and no
                                    ' manipulation. Names with FEDEX, REDPACK or an exact
                                    ' PAQUETEXPRESS have already been taken above.
                                    pageRange = "1-2"
                                    crop = False
                                    pagesPrint = 1
                                ElseIf InStr(1, UCase(carrierService), "HANDU") > 0 Or InStr(1, UCase(carrierService), "HANDU-NAL") > 0 Then
                                    ' HANDU names read LABEL_PRINT_WM_HANDU and print cropped with
                                    ' range "1-1".
                                    cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'LABEL_PRINT_WM_HANDU';"

                                    printer = ModelMain._execScalar(cmd)

                                    pageRange = "1-1"
                                    crop = True
                                    pagesPrint = 1
                                ElseIf carrierService = "99Min" Then
                                    ' Here 99Min is fixed to ZEBRA, while the group of customers
                                    ' 27, 86 and 87 reads LABEL_PRINT_ML_99MIN for it.
                                    pageRange = "x-x"
                                    printer = "ZEBRA"
                                    imprimirB64 = walWrapper.ManipulatePdf99Min(imprimirB64, saleId)
                                    crop = False
                                    pagesPrint = 1
                                Else
                                    ' Unmatched carriers print on LASER with "x-x" and no
                                    ' manipulation.
                                    pageRange = "x-x"
                                    crop = False
                                    pagesPrint = 1
                                End If

                                If printer = "ZEBRA" Then
                                    ModelWarehouse._printLabel_Zebra(saleId, pagesPrint, pageRange)
                                Else
                                    ModelWarehouse._printLabel_Laser(saleId, pagesPrint, pageRange, crop)
                                End If


                                If saleStatusId = "6" Then
                                    ModelSales._updSaleOrderStatus(saleId, detailId, 7)
                                Else
                                    ModelSales._addSaleTracking(saleId, detailId, 7)


                                End If
                                Dim row0 As String() = New String() {saleId, "OK", "Guia impresa correctamente"}
                                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row0)

                            Else
                                ' Reached when ContMultiguia gave "0" or Nothing. No status change
                                ' is made for the order.
                                Dim row0 As String() = New String() {saleId, "ERROR", "No se pudo imprimir, base64"}
                                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row0)
                            End If
                        ' Customer 96 takes its label only from ContMultiguia. No download is
                        ' attempted.
                        Case 96 '-------------------------------EKT---------------------------------

                            Dim countMultiguia As Integer


                            countMultiguia = ModelWarehouse._isMultiguia(saleId, 1)

                            ' ContMultiguia gets the count read just above, the order and the
                            ' carrier text.
                            imprimirB64 = ContMultiguia(countMultiguia, saleId, carrierService)
                            ' A missing label is logged here. The Else below logs a second ERROR
                            ' row for the same order.
                            If imprimirB64 = "0" Or IsNothing(imprimirB64) Then
                                Dim row0 As String() = New String() {saleId, "ERROR", "No se creado guia para este pedido, no se puede imprimir"}
                                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row0)
                            End If

                            If imprimirB64 <> "0" And Not IsNothing(imprimirB64) Then
                                If isKit = 1 Then
                                    ' The kit path sends only the first component's SKU with
                                    ' p_quantity × qty to the converter.
                                    imprimirB64 = ModelWarehouse._base64converter(imprimirB64, saleId, productId, dsKit.Tables(0).Rows(0)("seller_sku"), dsKit.Tables(0).Rows(0)("p_quantity") * qty, carrierService, customerId, noPurchaseOrder)

                                Else
                                    imprimirB64 = ModelWarehouse._base64converter(imprimirB64, saleId, productId, sellerSku, qty, carrierService, customerId, noPurchaseOrder)

                                End If


                                Dim cmd As New MySqlCommand
                                Dim printer As String = "LASER"
                                Dim pageRange As String
                                Dim crop As Boolean
                                Dim pagesPrint As Integer
                                ' wsEK supplies the FEDEX and Estafeta manipulations in this
                                ' chain.
                                Dim wsEK As New MerchantBLLWPF.Modelos.mdlElektra
                                If InStr(1, UCase(carrierService), "FEDEX") > 0 Then
                                    ' Elektra FedEx labels use their own key,
                                    ' LABEL_PRINT_EK_FEDEX, and are cropped.
                                    cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'LABEL_PRINT_EK_FEDEX';"
                                    printer = ModelMain._execScalar(cmd)
                                    ' FEDEX labels here are manipulated, printed with range "1-1"
                                    ' and cropped.
                                    imprimirB64 = wsEK.ManipulatePdf(imprimirB64, saleId)
                                    pageRange = "1-1"
                                    crop = True
                                    pagesPrint = 1
                                ElseIf carrierService.ToUpper = "PAQUETEXPRESS" Then
                                    ' An exact "PAQUETEXPRESS" reads LABEL_PRINT_EK_PAQUETEXPRESS,
                                    ' with range "x-x" and no manipulation.
                                    cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'LABEL_PRINT_EK_PAQUETEXPRESS';"
                                    printer = ModelMain._execScalar(cmd)


                                    pageRange = "x-x"
                                    crop = False
                                    pagesPrint = 1
                                ElseIf InStr(1, UCase(carrierService), "ESTAFETA") > 0 Then
                                    wsEK.ManipulatePdfEstafeta(imprimirB64, saleId)
                                    cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'LABEL_PRINT_EK_ESTAFETA';"
                                    printer = ModelMain._execScalar(cmd)
                                    pageRange = "1-1"
                                    crop = False
                                    pagesPrint = 1
                                ElseIf InStr(1, carrierService, "DHL") > 0 Or InStr(1, carrierService, "Express") > 0 Or InStr(1, carrierService, "Estándar") > 0 Then
                                    ' These names read no key, so they stay on LASER with range
                                    ' "1-2".
                                    pageRange = "1-2"
                                    crop = False
                                    pagesPrint = 1
                                ElseIf InStr(1, UCase(carrierService), "HANDU") > 0 Or InStr(1, UCase(carrierService), "HANDU-NAL") > 0 Then
                                    ' HANDU names read LABEL_PRINT_EK_HANDU, cropped, range "1-1".
                                    cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'LABEL_PRINT_EK_HANDU';"
                                    printer = ModelMain._execScalar(cmd)
                                    pageRange = "1-1"
                                    crop = True
                                    pagesPrint = 1
                                Else
                                    pageRange = "x-x"
                                    crop = False
                                    pagesPrint = 1
                                End If

                                If printer = "ZEBRA" Then
                                    ModelWarehouse._printLabel_Zebra(saleId, pagesPrint, pageRange)
                                Else
                                    ModelWarehouse._printLabel_Laser(saleId, pagesPrint, pageRange, crop)
                                End If
                                If saleStatusId = "6" Then
                                    ModelSales._updSaleOrderStatus(saleId, detailId, 7)
                                Else
                                    ModelSales._addSaleTracking(saleId, detailId, 7)


                                End If
                                Dim row0 As String() = New String() {saleId, "OK", "Guia impresa correctamente"}
                                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row0)
                            Else
                                ' This second ERROR row follows the one logged right after
                                ' ContMultiguia for the same missing label.
                                Dim row0 As String() = New String() {saleId, "ERROR", "No se imprimir, base64 corrupto"}
                                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row0)


                            End If

                        ' Customers 80 and 103 share a branch. Only the FEDEX manipulation below
                        ' tells them apart.
                        Case 80, 103 '-------------------------------CLAROSHOP, SEARS---------------------------------

                            Dim countMultiguia As Integer
                            countMultiguia = ModelWarehouse._isMultiguia(saleId, 1)

                            ' A merge failure here logs the error and moves on to the next
                            ' checked row with Continue For.
                            If countMultiguia >= 1 Then
                                ' A merge failure ends this row at once, so neither the download
                                ' nor the stored-label fallback below is tried.
                                imprimirB64 = ModelWarehouse._mergeTrackingLabelBase4(saleId, countMultiguia, 1, carrierService)
                                If imprimirB64 = "0" Then
                                    Dim row0 As String() = New String() {saleId, "ERROR", "No se pudo unir multiguia, revise que todas las guias esten correctas"}
                                    WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row0)
                                    Continue For
                                End If
                            Else
                                If isKit = 1 Then
                                    ' Without a multi-label, the label is downloaded. For a kit,
                                    ' the first component is sent with P_quantity × qty.
                                    imprimirB64 = ModelWarehouse._downloadB64_CSLabel(saleId, noPurchaseOrder, productId, dsKit.Tables(0).Rows(0)("seller_sku"), dsKit.Tables(0).Rows(0)("P_quantity") * qty, carrierService, customerId)
                                Else
                                    imprimirB64 = ModelWarehouse._downloadB64_CSLabel(saleId, noPurchaseOrder, productId, sellerSku, qty, carrierService, customerId)
                                End If
                            End If
                            transportista = "Fedex"
                            ' When the ClaroShop/Sears download gives nothing, the stored tracking
                            ' label is tried before giving up.
                            If imprimirB64 = "0" Or IsNothing(imprimirB64) Then
                                ' This fallback also runs after a download that returned Nothing,
                                ' not only "0".
                                imprimirB64 = ModelWarehouse._getTrackingNumberBase64(saleId, 1, False)

                            End If

                            If imprimirB64 <> "0" And Not IsNothing(imprimirB64) Then

                                If isKit = 1 Then
                                    ' As in the download call, a kit sends only the first
                                    ' component to the converter.
                                    imprimirB64 = ModelWarehouse._base64converter(imprimirB64, saleId, productId, dsKit.Tables(0).Rows(0)("seller_sku"), dsKit.Tables(0).Rows(0)("P_quantity") * qty, carrierService, customerId, noPurchaseOrder)
                                Else
                                    imprimirB64 = ModelWarehouse._base64converter(imprimirB64, saleId, productId, sellerSku, qty, carrierService, customerId, noPurchaseOrder)
                                End If


                                Dim cmd As New MySqlCommand
                                ' win supplies both FEDEX manipulations. The general ManipulatePdf
                                ' is used unless the customer is 103.
                                Dim win As New MerchantBLLWPF.Modelos.mdlClaro
                                Dim printer As String = "LASER"
                                Dim pageRange As String
                                Dim crop As Boolean
                                Dim pagesPrint As Integer

                                Dim wsCS As New MerchantBLLWPF.Modelos.mdlElektra
                                ' FEDEX names read LABEL_PRINT_CS_FEDEX and print with range "1-1"
                                ' and no crop, whichever manipulation ran.
                                If InStr(1, UCase(carrierService), "FEDEX") > 0 Then
                                    cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'LABEL_PRINT_CS_FEDEX';"
                                    printer = ModelMain._execScalar(cmd)
                                    ' Customer 103 gets the Sears manipulation. Customer 80 gets
                                    ' the general one.
                                    If customerId = 103 Then

                                        imprimirB64 = win.ManipulatePdfSears(imprimirB64, saleId)
                                    Else
                                        imprimirB64 = win.ManipulatePdf(imprimirB64, saleId)

                                    End If
                                    pageRange = "1-1"
                                    crop = False
                                    pagesPrint = 1
                                ElseIf InStr(1, UCase(carrierService), "ESTAFETA") > 0 Then
                                    ' Estafeta names read their own key and get no manipulation.
                                    cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'LABEL_PRINT_CS_ESTAFETA';"
                                    printer = ModelMain._execScalar(cmd)
                                    pageRange = "1-1"
                                    crop = False
                                    pagesPrint = 1

                                ElseIf carrierService.ToUpper = "PAQUETEXPRESS" Then
                                    ' The exact "PAQUETEXPRESS" is caught before the EXPRESS
                                    ' substring test below, so it reads
                                    ' LABEL_PRINT_CS_PAQUETEXPRESS.
                                    cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'LABEL_PRINT_CS_PAQUETEXPRESS';"
                                    printer = ModelMain._execScalar(cmd)
                                    pageRange = "x-x"
                                    crop = False
                                    pagesPrint = 1
                                ElseIf InStr(1, UCase(carrierService), "DHL") > 0 Or InStr(1, UCase(carrierService), "EXPRESS") > 0 Then
                                    ' A longer name such as "Paquetexpress normal a domicilio" is
                                    ' not equal to "PAQUETEXPRESS" but contains EXPRESS, so it
                                    ' lands here and reads LABEL_PRINT_CS_DHL with range "1-2".
                                    cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'LABEL_PRINT_CS_DHL';"
                                    printer = ModelMain._execScalar(cmd)
                                    pageRange = "1-2"
                                    crop = False
                                    pagesPrint = 1
                                ElseIf InStr(1, UCase(carrierService), "HANDU") > 0 Or InStr(1, UCase(carrierService), "HANDU-NAL") > 0 Then
                                    ' HANDU names read LABEL_PRINT_CS_HANDU and print cropped with
                                    ' range "1-1".
                                    cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'LABEL_PRINT_CS_HANDU';"
                                    printer = ModelMain._execScalar(cmd)
                                    pageRange = "1-1"
                                    pagesPrint = 1
                                    crop = True
                                Else
                                    ' Unmatched carriers stay on LASER with range "x-x" and no
                                    ' crop.
                                    pageRange = "x-x"
                                    pagesPrint = 1
                                    crop = False
                                End If

                                If printer = "ZEBRA" Then
                                    ModelWarehouse._printLabel_Zebra(saleId, pagesPrint, pageRange)
                                Else
                                    ModelWarehouse._printLabel_Laser(saleId, pagesPrint, pageRange, crop)
                                End If

                                If saleStatusId = "6" Then
                                    ModelSales._updSaleOrderStatus(saleId, detailId, 7)
                                Else
                                    ModelSales._addSaleTracking(saleId, detailId, 7)


                                End If
                                Dim row0 As String() = New String() {saleId, "OK", "Guia impresa correctamente"}
                                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row0)
                            Else
                                Dim row0 As String() = New String() {saleId, "ERROR", "No se puede imprimir, base64 corrupto"}
                                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row0)
                            End If

                        ' Customer 100 can print either a PDF label through the laser or Zebra
                        ' calls, or ZPL text sent raw to the user's printer, depending on isB64.
                        Case 100

                            ' isB64 starts True. Only the download call receives it, so a label
                            ' from ContMultiguia always takes the PDF path.
                            Dim isB64 As Boolean = True

                            Dim countMultiguia As Integer

                            countMultiguia = ModelWarehouse._isMultiguia(saleId, 1)

                            ' A stored or merged label found here is used as it is, and the
                            ' download below is skipped.
                            imprimirB64 = ContMultiguia(countMultiguia, saleId, carrierService)

                            ' The download runs only when ContMultiguia found nothing and the
                            ' tracking number is longer than 5 characters. The "0" sentinel fails
                            ' that length test.
                            If imprimirB64 = "0" Or IsNothing(imprimirB64) Then

                                If isKit = 1 Then
                                    ' The "0" sentinel has length 1 and fails this test. A
                                    ' tracking number of, for example, 12 characters passes and
                                    ' allows the download.
                                    If Len(trackingNumber) > 5 Then


                                        imprimirB64 = ModelWarehouse._downloadB64_LPLabel_BETAZPL(saleId, noPurchaseOrder, productId, dsKit.Tables(0).Rows(0)("seller_sku"), dsKit.Tables(0).Rows(0)("p_quantity") * qty, carrierService, isB64)


                                    End If

                                Else
                                    If Len(trackingNumber) > 5 Then
                                        imprimirB64 = ModelWarehouse._downloadB64_LPLabel_BETAZPL(saleId, noPurchaseOrder, productId, sellerSku, qty, carrierService, isB64)

                                    End If

                                End If

                            End If


                            ' Nothing is normalised to "0" before the error is logged, so later
                            ' tests see only the sentinel.
                            If imprimirB64 = "0" Or IsNothing(imprimirB64) Then
                                imprimirB64 = "0"
                                Dim row0 As String() = New String() {saleId, "ERROR", "No se pudo imprimir, no tiene guia creada, no se puede enviar sin guia"}
                                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row0)

                            Else

                                If isB64 = True Then

                                    ' The kit values are joined with "+" over all components,
                                    ' using p_quantity × qty for each.
                                    If isKit = 1 Then
                                        Dim sellerSkuK As String = ""
                                        Dim productKitId As String = ""
                                        For x = 0 To dsKit.Tables(0).Rows.Count - 1
                                            sellerSkuK += dsKit.Tables(0).Rows(x)("seller_sku") & "+"
                                            productKitId += dsKit.Tables(0).Rows(x)("p_quantity") * qty & "+"
                                        Next
                                        imprimirB64 = ModelWarehouse._base64converter(imprimirB64, saleId, productId, sellerSkuK, productKitId, carrierService, customerId, noPurchaseOrder)
                                    Else
                                        imprimirB64 = ModelWarehouse._base64converter(imprimirB64, saleId, productId, sellerSku, qty, carrierService, customerId, noPurchaseOrder)
                                    End If

                                    ' walwrap supplies the DHL and FEDEX manipulations for the PDF
                                    ' path.
                                    Dim walwrap As New mdlLiverpool
                                    ' ESTAFETA labels keep the converted document as is. DHL gets
                                    ' its own manipulation, and every other carrier gets the FedEx
                                    ' manipulation.
                                    If carrierService = "ESTAFETA" Then
                                    ElseIf carrierService = "DHL" Then
                                        ' Only a carrier equal to "DHL", ignoring case, gets the
                                        ' DHL manipulation. Longer DHL names fall to the Else.
                                        imprimirB64 = walwrap.ManipulatePdfDHL(imprimirB64, saleId)
                                    Else
                                        ' Every carrier other than an exact ESTAFETA or DHL, UPS
                                        ' names included, is given the FEDEX manipulation.
                                        imprimirB64 = walwrap.ManipulatePdfFedex(imprimirB64, saleId)

                                    End If
                                Else
                                    ' The ZPL path: the download gave "|"-separated ZPL documents.
                                    ' Each is written to disk, read back as base64, converted, and
                                    ' the results are joined with "|" again.
                                    Dim arrB64() As String = imprimirB64.Split("|")
                                    ' ZplFinal collects each converted piece followed by "|", in
                                    ' the order the pieces arrived.
                                    Dim ZplFinal As String = ""
                                    ' The same folder as the download action is used. Each piece
                                    ' is written there under the order's name.
                                    Dim rutaGuia As String = clsRutas.Local("C:\MerchantExportCH\guias")
                                    Dim fileName As String = saleId & ".zpl"
                                    For Each line As String In arrB64

                                        ' Pieces of 10 characters or fewer are skipped. This drops
                                        ' the empty piece after a trailing "|". For example,
                                        ' "AAA…|BBB…|" yields two labels, not three.
                                        If line.Length > 10 Then


                                            Dim pmod As New clsPDF
                                            ' Every piece is written to the same <saleId>.zpl
                                            ' file. Each piece overwrites the previous one before
                                            ' it is read back, so the pieces must be handled one
                                            ' after another.
                                            Dim rutaCreated As String = Path.Combine(rutaGuia, fileName)

                                            ' CreateFileZPL writes the piece to rutaCreated and
                                            ' reports success or failure. Only on success is the
                                            ' file read back.
                                            Dim isCreatedPDF As Boolean = pmod.CreateFileZPL(line, rutaCreated)
                                            If isCreatedPDF = True Then

                                                ' The file is read back right after CreateFileZPL
                                                ' reports success. A piece whose file was not
                                                ' created is left out of ZplFinal.
                                                line = Convert.ToBase64String(File.ReadAllBytes(Path.Combine(rutaGuia, fileName)))
                                                ' imprimirB64 holds only the current piece here. The
                                                ' joined result replaces it after the loop.
                                                imprimirB64 = line
                                                If isKit = 1 Then
                                                    Dim sellerSkuK As String = ""
                                                    Dim productKitId As String = ""
                                                    For x = 0 To dsKit.Tables(0).Rows.Count - 1
                                                        sellerSkuK += dsKit.Tables(0).Rows(x)("seller_sku") & "+"
                                                        productKitId += dsKit.Tables(0).Rows(x)("p_quantity") * qty & "+"
                                                    Next
                                                    ' For a kit, the "+"-joined SKU and quantity strings
                                                    ' go to the ZPL converter, the same way as in the
                                                    ' PDF path.
                                                    imprimirB64 = ModelWarehouse._base64converterZPL(imprimirB64, saleId, productId, sellerSkuK, productKitId, carrierService, customerId, noPurchaseOrder)
                                                Else
                                                    imprimirB64 = ModelWarehouse._base64converterZPL(imprimirB64, saleId, productId, sellerSku, qty, carrierService, customerId, noPurchaseOrder)
                                                End If

                                                ' Two converted pieces P1 and P2 give "P1|P2|". When
                                                ' the raw path splits this again, the trailing empty
                                                ' piece is dropped by its length test.
                                                ZplFinal += imprimirB64 & "|"
                                            End If
                                        End If
                                    Next
                                    imprimirB64 = ZplFinal
                                End If

                                ' ZPL output moves to contenido, and imprimirB64 becomes "0". This
                                ' sends the row to the raw-printer branch instead of the PDF print
                                ' calls.
                                If isB64 = False Then
                                    contenido = imprimirB64
                                    imprimirB64 = "0"

                                End If
                                ' With isB64 False, imprimirB64 was just set to "0", so only the
                                ' PDF path reaches this chain.
                                If imprimirB64 <> "0" And Not IsNothing(imprimirB64) Then
                                    Dim cmd As New MySqlCommand
                                    Dim printer As String = "LASER"
                                    Dim pageRange As String
                                    Dim crop As Boolean
                                    Dim pagesPrint As Integer
                                    ' For this customer FedEx always prints on ZEBRA. cmd is given
                                    ' a key here, but it is not executed, so the printer is not
                                    ' read from configuration.
                                    If InStr(1, UCase(carrierService), "FEDEX") > 0 Then
                                        cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'LABEL_PRINT_LP_FEDEX';"
                                        printer = "ZEBRA"
                                        pageRange = "x-x"
                                        crop = False
                                        pagesPrint = 1
                                    ElseIf InStr(1, carrierService, "Estafeta") > 0 Or InStr(1, carrierService, "Estafeta") > 0 Then
                                        ' Estafeta names on this path read no key and print on
                                        ' LASER with range "1-1".
                                        pageRange = "1-1"
                                        crop = False
                                        pagesPrint = 1
                                    ElseIf InStr(1, carrierService, "DHL") > 0 Or InStr(1, carrierService, "Express") > 0 Or InStr(1, carrierService, "Estándar") > 0 Then
                                        ' DHL, "Express" and "Estándar" names read their printer
                                        ' from LABEL_PRINT_LP_DHL.
                                        pageRange = "x-x"
                                        cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'LABEL_PRINT_LP_DHL';"
                                        printer = ModelMain._execScalar(cmd)
                                        crop = False
                                        pagesPrint = 1
                                    ElseIf InStr(1, carrierService, "UPS") > 0 Or InStr(1, carrierService, "UPS") > 0 Then
                                        ' UPS names print on LASER, cropped, with range "1-1".
                                        pageRange = "1-1"
                                        crop = True
                                        pagesPrint = 1
                                    Else
                                        pageRange = "x-x"
                                        crop = False
                                        pagesPrint = 1
                                    End If

                                    If printer = "ZEBRA" Then
                                        ModelWarehouse._printLabel_Zebra(saleId, pagesPrint, pageRange)
                                    Else
                                        ModelWarehouse._printLabel_Laser(saleId, pagesPrint, pageRange, crop)
                                    End If

                                    If saleStatusId = "6" Then
                                        ModelSales._updSaleOrderStatus(saleId, detailId, 7)
                                    Else
                                        ModelSales._addSaleTracking(saleId, detailId, 7)


                                    End If
                                    Dim row0 As String() = New String() {saleId, "OK", "Guia impresa correctamente"}
                                    WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row0)
                                Else

                                    ' contenido is "0" unless the ZPL path above produced text.
                                    ' Otherwise the row ends in the ERROR entry below.
                                    If contenido <> "0" And Not IsNothing(contenido) Then


                                        ' The "|"-joined converted pieces are split again. Each
                                        ' piece longer than 10 characters goes as a separate job
                                        ' to the user's printer1.
                                        Dim zplLp As String() = contenido.Split("|")

                                        ' Every piece is sent to the same printer, one after
                                        ' another.
                                        For Each zplC As String In zplLp

                                            If zplC.Length > 10 Then
                                                ' The target is printer1 from the first row of the
                                                ' logged-in user's info table.
                                                RAWPOSPrinter.SendStringToPrinter(ModelUser.ds_userinfo.Tables(0).Rows(0)("printer1"), zplC)
                                                ' Fixed 250 ms pause after each piece. For example,
                                                ' four labels add one second.
                                                Thread.Sleep(250)
                                            End If


                                        Next

                                        If saleStatusId = "6" Then
                                            ModelSales._updSaleOrderStatus(saleId, detailId, 7)
                                        Else
                                            ModelSales._addSaleTracking(saleId, detailId, 7)


                                        End If
                                        Dim row0 As String() = New String() {saleId, "OK", "Guia impresa correctamente"}
                                        WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row0)
                                    Else
                                        ' Reached when neither a PDF label nor ZPL content
                                        ' remains. The order's status is left alone.
                                        Dim row0 As String() = New String() {saleId, "ERROR", "No se puede imprimir guia"}
                                        WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row0)


                                    End If
                                End If
                            End If

                        ' Customer 102 follows customer 100's lookup order, stored or merged label
                        ' first, then download, but it has no ZPL path.
                        Case 102 'Coppel especial---------------------------Coppel ------------------------------------

                            Dim countMultiguia As Integer


                            countMultiguia = ModelWarehouse._isMultiguia(saleId, 1)

                            imprimirB64 = ContMultiguia(countMultiguia, saleId, carrierService)

                            If imprimirB64 = "0" Or IsNothing(imprimirB64) Then

                                ' As for customer 100, a download is tried only without a stored
                                ' or merged label and with a tracking number longer than 5
                                ' characters. A kit sends its first component with "quantity" ×
                                ' qty.
                                If isKit = 1 Then
                                    If Len(trackingNumber) > 5 Then
                                        ' The kit download sends the first component's SKU with
                                        ' "quantity" × qty. For example, 2 × 3 gives 6.
                                        imprimirB64 = ModelWarehouse._downloadB64_CoppelLabel_BETA(saleId, noPurchaseOrder, productId, dsKit.Tables(0).Rows(0)("seller_sku"), dsKit.Tables(0).Rows(0)("quantity") * qty, carrierService)
                                    End If

                                Else
                                    If Len(trackingNumber) > 5 Then
                                        imprimirB64 = ModelWarehouse._downloadB64_CoppelLabel_BETA(saleId, noPurchaseOrder, productId, sellerSku, qty, carrierService)

                                    End If

                                End If
                            End If
                            If imprimirB64 = "0" Or IsNothing(imprimirB64) Then
                                imprimirB64 = "0"
                                Dim row0 As String() = New String() {saleId, "ERROR", "No se pudo imprimir, no tiene guia creada, no se puede enviar sin guia"}
                                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row0)


                            Else


                                ' After the download, the kit values are joined over all
                                ' components using the "quantity" column.
                                If isKit = 1 Then
                                    Dim sellerSkuK As String = ""
                                    Dim productKitId As String = ""
                                    For x = 0 To dsKit.Tables(0).Rows.Count - 1
                                        sellerSkuK += dsKit.Tables(0).Rows(x)("seller_sku") & "+"
                                        productKitId += dsKit.Tables(0).Rows(x)("quantity") * qty & "+"
                                    Next
                                    imprimirB64 = ModelWarehouse._base64converter(imprimirB64, saleId, productId, sellerSkuK, productKitId, carrierService, customerId, noPurchaseOrder)
                                Else
                                    imprimirB64 = ModelWarehouse._base64converter(imprimirB64, saleId, productId, sellerSku, qty, carrierService, customerId, noPurchaseOrder)
                                End If

                                Dim walwrap As New mdlLiverpool
                                If carrierService = "ESTAFETA" Then
                                ElseIf carrierService = "Fedex" Then
                                    ' Only a carrier equal to "Fedex", ignoring case, gets
                                    ' ManipulatePdfFedexCoppel.
                                    imprimirB64 = walwrap.ManipulatePdfFedexCoppel(imprimirB64, saleId)
                                Else
                                    ' Every carrier other than an exact ESTAFETA or Fedex gets the
                                    ' DHL manipulation. This includes "FedEx Express Saver", which
                                    ' still reads the FEDEX printer key below.
                                    imprimirB64 = walwrap.ManipulatePdfDHL(imprimirB64, saleId)

                                End If


                                Dim cmd As New MySqlCommand
                                Dim printer As String = "LASER"
                                Dim pageRange As String
                                Dim crop As Boolean
                                Dim pagesPrint As Integer
                                ' The FEDEX test here is a substring test, wider than the exact
                                ' "Fedex" test used for the manipulation above.
                                If InStr(1, UCase(carrierService), "FEDEX") > 0 Then
                                    ' This customer reads LABEL_PRINT_LP_FEDEX, so changing that
                                    ' key moves its FedEx labels to another printer.
                                    cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'LABEL_PRINT_LP_FEDEX';"
                                    printer = ModelMain._execScalar(cmd)
                                    pageRange = "x-x"
                                    crop = False
                                    pagesPrint = 1
                                ElseIf InStr(1, carrierService, "Estafeta") > 0 Or InStr(1, carrierService, "Estafeta") > 0 Then
                                    pageRange = "1-1"
                                    crop = False
                                    pagesPrint = 1
                                ElseIf InStr(1, carrierService, "DHL") > 0 Or InStr(1, carrierService, "Express") > 0 Or InStr(1, carrierService, "Estándar") > 0 Then
                                    pageRange = "x-x"
                                    ' DHL-type carriers for this customer use their own key,
                                    ' LABEL_PRINT_CP_DHL.
                                    cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'LABEL_PRINT_CP_DHL';"
                                    ' The configured text decides between ZEBRA and the laser call
                                    ' for these names.
                                    printer = ModelMain._execScalar(cmd)
                                    crop = False
                                    pagesPrint = 1
                                ElseIf InStr(1, carrierService, "UPS") > 0 Or InStr(1, carrierService, "UPS") > 0 Then
                                    pageRange = "1-1"
                                    crop = True
                                    pagesPrint = 1
                                Else
                                    pageRange = "x-x"
                                    crop = False
                                    pagesPrint = 1
                                End If

                                If printer = "ZEBRA" Then
                                    ModelWarehouse._printLabel_Zebra(saleId, pagesPrint, pageRange)
                                Else
                                    ModelWarehouse._printLabel_Laser(saleId, pagesPrint, pageRange, crop)
                                End If
                                If saleStatusId = "6" Then
                                    ModelSales._updSaleOrderStatus(saleId, detailId, 7)
                                Else
                                    ModelSales._addSaleTracking(saleId, detailId, 7)


                                End If
                                Dim row0 As String() = New String() {saleId, "OK", "Guia impresa correctamente"}
                                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row0)
                            End If
                        ' Customer 99 prints only a stored or merged label from ContMultiguia. No
                        ' download is attempted.
                        Case 99

                            Dim countMultiguia As Integer


                            countMultiguia = ModelWarehouse._isMultiguia(saleId, 1)

                            imprimirB64 = ContMultiguia(countMultiguia, saleId, carrierService)

                            ' A missing label logs this error and leaves the status unchanged.
                            If imprimirB64 = "0" Or IsNothing(imprimirB64) Then
                                imprimirB64 = "0"
                                Dim row0 As String() = New String() {saleId, "ERROR", "No se pudo imprimir, no tiene guia creada, no se puede enviar sin guia"}
                                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row0)
                            Else


                                If isKit = 1 Then
                                    Dim sellerSkuK As String = ""
                                    Dim productKitId As String = ""
                                    For x = 0 To dsKit.Tables(0).Rows.Count - 1
                                        sellerSkuK += dsKit.Tables(0).Rows(x)("seller_sku") & "+"
                                        productKitId += dsKit.Tables(0).Rows(x)("p_quantity") * qty & "+"
                                    Next
                                    imprimirB64 = ModelWarehouse._base64converter(imprimirB64, saleId, productId, sellerSkuK, productKitId, carrierService, customerId, noPurchaseOrder)
                                Else
                                    imprimirB64 = ModelWarehouse._base64converter(imprimirB64, saleId, productId, sellerSku, qty, carrierService, customerId, noPurchaseOrder)
                                End If

                                ' Customers 99 and 104 skip carrier matching entirely. Every label
                                ' prints on LASER with range "x-x", no crop, one page.
                                Dim cmd As New MySqlCommand
                                Dim printer As String = "LASER"
                                Dim pageRange As String = "x-x"
                                Dim crop As Boolean = False
                                Dim pagesPrint As Integer = 1

                                Dim pd As New clsPDF
                                ' AgregaImagen gets the plain sellerSku and qty even for kits. The
                                ' "+"-joined kit values go only to the converter above.
                                imprimirB64 = pd.AgregaImagen(imprimirB64, saleId, productId, sellerSku, qty, carrierService, customerId)

                                ' printer is fixed at "LASER" just above, so the laser call is the
                                ' one that runs for this customer.
                                If printer = "ZEBRA" Then
                                    ModelWarehouse._printLabel_Zebra(saleId, pagesPrint, pageRange)
                                Else
                                    ModelWarehouse._printLabel_Laser(saleId, pagesPrint, pageRange, crop)
                                End If

                                If saleStatusId = "6" Then
                                    ModelSales._updSaleOrderStatus(saleId, detailId, 7)
                                Else
                                    ModelSales._addSaleTracking(saleId, detailId, 7)


                                End If

                                Dim row0 As String() = New String() {saleId, "OK", "Guia impresa correctamente"}
                                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row0)
                            End If
                        ' Customer 104 follows customer 99, except that the kit quantities come
                        ' from the "quantity" column and AgregaImagen is not called.
                        Case 104

                            Dim countMultiguia As Integer


                            countMultiguia = ModelWarehouse._isMultiguia(saleId, 1)

                            imprimirB64 = ContMultiguia(countMultiguia, saleId, carrierService)

                            If imprimirB64 = "0" Or IsNothing(imprimirB64) Then
                                imprimirB64 = "0"
                                Dim row0 As String() = New String() {saleId, "ERROR", "No se pudo imprimir, no tiene guia creada, no se puede enviar sin guia"}
                                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row0)
                            Else


                                If isKit = 1 Then
                                    Dim sellerSkuK As String = ""
                                    Dim productKitId As String = ""
                                    For x = 0 To dsKit.Tables(0).Rows.Count - 1
                                        sellerSkuK += dsKit.Tables(0).Rows(x)("seller_sku") & "+"
                                        ' Here the kit quantity is "quantity" × qty for each
                                        ' component, joined with "+".
                                        productKitId += dsKit.Tables(0).Rows(x)("quantity") * qty & "+"
                                    Next
                                    imprimirB64 = ModelWarehouse._base64converter(imprimirB64, saleId, productId, sellerSkuK, productKitId, carrierService, customerId, noPurchaseOrder)
                                Else
                                    imprimirB64 = ModelWarehouse._base64converter(imprimirB64, saleId, productId, sellerSku, qty, carrierService, customerId, noPurchaseOrder)
                                End If

                                Dim cmd As New MySqlCommand
                                Dim printer As String = "LASER"
                                Dim pageRange As String = "x-x"
                                Dim crop As Boolean = False
                                Dim pagesPrint As Integer = 1

                                ' As for customer 99, printer is "LASER" here, so the laser call
                                ' runs with "x-x" and no crop.
                                If printer = "ZEBRA" Then
                                    ModelWarehouse._printLabel_Zebra(saleId, pagesPrint, pageRange)
                                Else
                                    ModelWarehouse._printLabel_Laser(saleId, pagesPrint, pageRange, crop)
                                End If

                                If saleStatusId = "6" Then
                                    ModelSales._updSaleOrderStatus(saleId, detailId, 7)
                                Else
                                    ModelSales._addSaleTracking(saleId, detailId, 7)


                                End If

                                Dim row0 As String() = New String() {saleId, "OK", "Guia impresa correctamente"}
                                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row0)
                            End If
                        ' Customer 112 downloads its label directly and has no stored-label
                        ' fallback. A failed download only logs an error.
                        Case 112 'Paris ---------------------------------PARIS------------------------------------

                            Dim countMultiguia As Integer


                            countMultiguia = ModelWarehouse._isMultiguia(saleId, 1)
                            ' The Paris label is fetched by trackingNumber alone. The multi-label
                            ' count is read but not used to merge here.
                            imprimirB64 = ModelWarehouse._dowloadB64_Paris(trackingNumber, saleId, productId, sellerSku, qty)

                            ' Both "0" and Nothing are turned into the sentinel and logged.
                            If imprimirB64 = "0" Or IsNothing(imprimirB64) Then
                                imprimirB64 = "0"
                                Dim row0 As String() = New String() {saleId, "ERROR", "No se pudo imprimir, no tiene guia creada, no se puede enviar sin guia"}
                                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row0)

                            Else
                                If isKit = 1 Then
                                    Dim sellerSkuK As String = ""
                                    Dim productKitId As String = ""
                                    For x = 0 To dsKit.Tables(0).Rows.Count - 1
                                        sellerSkuK += dsKit.Tables(0).Rows(x)("seller_sku") & "+"
                                        productKitId += dsKit.Tables(0).Rows(x)("p_quantity") * qty & "+"
                                    Next
                                    imprimirB64 = ModelWarehouse._base64converter(imprimirB64, saleId, productId, sellerSkuK, productKitId, carrierService, customerId, noPurchaseOrder)
                                Else
                                    imprimirB64 = ModelWarehouse._base64converter(imprimirB64, saleId, productId, sellerSku, qty, carrierService, customerId, noPurchaseOrder)
                                End If
                                Dim cmd As New MySqlCommand
                                ' wm supplies the Paris Bluexpress, FEDEX and Falabella
                                ' manipulations in this chain.
                                Dim wm As New MerchantBLLWPF.Modelos.mdlMercadoLibre
                                Dim printer As String = "LASER"
                                Dim pageRange As String
                                Dim crop As Boolean
                                Dim pagesPrint As Integer
                                ' Each Bluexpress variant has its own manipulation: Paris here,
                                ' Ripley in the default branch, and a Walmart one for Mercado
                                ' Libre and customer 81.
                                If carrierService = "BLUEXPRESS" Then
                                    ' An exact "BLUEXPRESS" prints on ZEBRA after the Paris
                                    ' variant of the manipulation.
                                    pageRange = "x-x"
                                    printer = "ZEBRA"
                                    imprimirB64 = wm.ManipulatePdfWMBlueParis(imprimirB64, saleId)
                                    crop = False
                                    pagesPrint = 1
                                ElseIf InStr(1, UCase(carrierService), "FEDEX") > 0 Then
                                    ' FEDEX names read LABEL_PRINT_OT_FEDEX, the key the default
                                    ' branch also uses, and print cropped with range "x-x".
                                    cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'LABEL_PRINT_OT_FEDEX';"
                                    printer = ModelMain._execScalar(cmd)
                                    imprimirB64 = wm.ManipulatePdf(imprimirB64, saleId)
                                    pageRange = "x-x"
                                    crop = True
                                    pagesPrint = 1

                                ElseIf carrierService.ToUpper = "FALABELLA" Then
                                    ' Falabella labels always print on ZEBRA, cropped, range
                                    ' "1-1".
                                    imprimirB64 = wm.ManipulatePdfFalabella(imprimirB64, saleId)
                                    printer = "ZEBRA"
                                    pageRange = "1-1"
                                    crop = True
                                    pagesPrint = 1
                                ElseIf InStr(1, UCase(carrierService), "ESTAFETA") > 0 Then
                                    ' Estafeta names read LABEL_PRINT_OT_ESTAFETA and print with
                                    ' range "1-1", without manipulation.
                                    cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'LABEL_PRINT_OT_ESTAFETA';"
                                    printer = ModelMain._execScalar(cmd)
                                    pageRange = "1-1"
                                    crop = False
                                    pagesPrint = 1
                                ElseIf carrierService.ToUpper = "PAQUETEXPRESS" Then
                                    ' This reads the ClaroShop Paquetexpress key, so changing
                                    ' LABEL_PRINT_CS_PAQUETEXPRESS also moves this customer's
                                    ' labels.
                                    cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'LABEL_PRINT_CS_PAQUETEXPRESS';"
                                    printer = ModelMain._execScalar(cmd)
                                    Dim ws As New MerchantBLLWPF.Modelos.mdlElektra

                                    pageRange = "x-x"
                                    crop = False
                                    pagesPrint = 1
                                ElseIf InStr(1, carrierService, "DHL") > 0 Or InStr(1, carrierService, "Express") > 0 Or InStr(1, carrierService, "Estándar") > 0 Then
                                    ' These names stay on LASER with range "1-2". Carriers tested
                                    ' earlier in the chain never reach here.
                                    pageRange = "1-2"
                                    crop = False
                                    pagesPrint = 1
                                ElseIf InStr(1, UCase(carrierService), "HANDU") > 0 Or InStr(1, UCase(carrierService), "HANDU-NAL") > 0 Then
                                    cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'LABEL_PRINT_OT_HANDU';"
                                    printer = ModelMain._execScalar(cmd)
                                    pageRange = "1-1"
                                    crop = True
                                    pagesPrint = 1
                                Else
                                    pageRange = "x-x"
                                    crop = False
                                    pagesPrint = 1
                                End If

                                If printer = "ZEBRA" Then
                                    ModelWarehouse._printLabel_Zebra(saleId, pagesPrint, pageRange)
                                Else
                                    ModelWarehouse._printLabel_Laser(saleId, pagesPrint, pageRange, crop)
                                End If

                                If saleStatusId = "6" Then
                                    ModelSales._updSaleOrderStatus(saleId, detailId, 7)
                                Else
                                    ModelSales._addSaleTracking(saleId, detailId, 7)


                                End If
                                Dim row0 As String() = New String() {saleId, "OK", "Guia impresa correctamente"}
                                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row0)
                            End If

                        ' The default branch builds the label the same way as customers 99 and
                        ' 104, then applies the same carrier chain as customer 112, except for the
                        ' Bluexpress manipulation.
                        Case Else

                            ' Any customer not listed above goes through ContMultiguia and the
                            ' carrier chain below.
                            Dim countMultiguia As Integer = ModelWarehouse._isMultiguia(saleId, 1)

                            imprimirB64 = ContMultiguia(countMultiguia, saleId, carrierService)


                            ' A missing label is logged, and the order's status is not touched.
                            If imprimirB64 = "0" Or IsNothing(imprimirB64) Then
                                imprimirB64 = "0"
                                Dim row0 As String() = New String() {saleId, "ERROR", "No se pudo imprimir, no tiene guia creada, no se puede enviar sin guia"}
                                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row0)
                            Else

                                If isKit = 1 Then
                                    Dim sellerSkuK As String = ""
                                    Dim productKitId As String = ""
                                    For x = 0 To dsKit.Tables(0).Rows.Count - 1
                                        sellerSkuK += dsKit.Tables(0).Rows(x)("seller_sku") & "+"
                                        productKitId += dsKit.Tables(0).Rows(x)("p_quantity") * qty & "+"
                                    Next
                                    imprimirB64 = ModelWarehouse._base64converter(imprimirB64, saleId, productId, sellerSkuK, productKitId, carrierService, customerId, noPurchaseOrder)

                                Else
                                    imprimirB64 = ModelWarehouse._base64converter(imprimirB64, saleId, productId, sellerSku, qty, carrierService, customerId, noPurchaseOrder)

                                End If

                                Dim cmd As New MySqlCommand
                                Dim wm As New MerchantBLLWPF.Modelos.mdlMercadoLibre
                                Dim printer As String = "LASER"
                                Dim pageRange As String
                                Dim crop As Boolean
                                Dim pagesPrint As Integer
                                If carrierService = "BLUEXPRESS" Then
                                    pageRange = "x-x"
                                    printer = "ZEBRA"
                                    ' The default branch uses the Ripley variant of the Bluexpress
                                    ' manipulation, always on ZEBRA.
                                    imprimirB64 = wm.ManipulatePdfWMBlueRipley(imprimirB64, saleId)
                                    crop = False
                                    pagesPrint = 1
                                ElseIf InStr(1, UCase(carrierService), "FEDEX") > 0 Then
                                    cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'LABEL_PRINT_OT_FEDEX';"
                                    printer = ModelMain._execScalar(cmd)
                                    imprimirB64 = wm.ManipulatePdf(imprimirB64, saleId)
                                    pageRange = "x-x"
                                    crop = True
                                    pagesPrint = 1

                                ElseIf carrierService.ToUpper = "FALABELLA" Then
                                    ' FALABELLA must match the whole carrier text, ignoring case.
                                    ' It is fixed to ZEBRA with range "1-1" and crop.
                                    imprimirB64 = wm.ManipulatePdfFalabella(imprimirB64, saleId)
                                    printer = "ZEBRA"
                                    pageRange = "1-1"
                                    crop = True
                                    pagesPrint = 1
                                ElseIf InStr(1, UCase(carrierService), "ESTAFETA") > 0 Then
                                    cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'LABEL_PRINT_OT_ESTAFETA';"
                                    printer = ModelMain._execScalar(cmd)
                                    pageRange = "1-1"
                                    crop = False
                                    pagesPrint = 1
                                ElseIf carrierService.ToUpper = "PAQUETEXPRESS" Then
                                    ' The default branch also shares the ClaroShop Paquetexpress
                                    ' printer key.
                                    cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'LABEL_PRINT_CS_PAQUETEXPRESS';"
                                    printer = ModelMain._execScalar(cmd)
                                    Dim ws As New MerchantBLLWPF.Modelos.mdlElektra

                                    pageRange = "x-x"
                                    crop = False
                                    pagesPrint = 1
                                ElseIf InStr(1, carrierService, "DHL") > 0 Or InStr(1, carrierService, "Express") > 0 Or InStr(1, carrierService, "Estándar") > 0 Then
                                    pageRange = "1-2"
                                    crop = False
                                    pagesPrint = 1
                                ElseIf InStr(1, UCase(carrierService), "HANDU") > 0 Or InStr(1, UCase(carrierService), "HANDU-NAL") > 0 Then
                                    ' HANDU names read LABEL_PRINT_OT_HANDU and print cropped with
                                    ' range "1-1".
                                    cmd.CommandText = "SELECT `value` from m_configuration where `name` = 'LABEL_PRINT_OT_HANDU';"
                                    printer = ModelMain._execScalar(cmd)
                                    pageRange = "1-1"
                                    crop = True
                                    pagesPrint = 1
                                Else
                                    pageRange = "x-x"
                                    crop = False
                                    pagesPrint = 1
                                End If

                                If printer = "ZEBRA" Then
                                    ModelWarehouse._printLabel_Zebra(saleId, pagesPrint, pageRange)
                                Else
                                    ModelWarehouse._printLabel_Laser(saleId, pagesPrint, pageRange, crop)
                                End If

                                If saleStatusId = "6" Then
                                    ModelSales._updSaleOrderStatus(saleId, detailId, 7)
                                Else
                                    ModelSales._addSaleTracking(saleId, detailId, 7)


                                End If
                                Dim row0 As String() = New String() {saleId, "OK", "Guia impresa correctamente"}
                                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row0)
                            End If
                    End Select


                End If
            Next
            ' ShowInTaskbar is a static RadMessageBox setting, so it stays on for every later
            ' RadMessageBox in the application.
            RadMessageBox.ShowInTaskbar = True
            ' This message appears whatever the per-row outcomes were. Which orders failed is
            ' visible only in the log rows.
            RadMessageBox.Show("El proceso termino correctamente.", "Aviso", MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Info)

            ' The log window opens only after every row is done. The grid is then reloaded so
            ' printed orders show their new status.
            WarehouseDeliveryOrderListLog.Show()
            ' The grid reload discards the current check marks along with the old statuses.
            _SearchWarehouseDeliveryOrderList()
        ElseIf actionType = "DescargarGuia" Then

            ' These locals belong to the download action only. carrierService and the shared
            ' integers are reused from the method scope.
            Dim trakingShipping As String
            Dim customer_name As String
            Dim sellerSku As String
            ' DescargarGuia saves labels to C:\MerchantExportCH\guias. It does not print and does
            ' not change any order status.
            For x = 0 To DataGridView1.Rows.Count - 1
                ' The download action writes nothing to the log grid. All feedback comes through
                ' message boxes.
                If DataGridView1.Rows(x).Cells("chk").Value Then
                    saleId = DataGridView1.Rows(x).Cells("sale_order_id").Value
                    sellerSku = DataGridView1.Rows(x).Cells("seller_sku").Value
                    detailId = DataGridView1.Rows(x).Cells("sale_order_detail_id").Value
                    productId = DataGridView1.Rows(x).Cells("product_id").Value
                    qty = DataGridView1.Rows(x).Cells("quantity").Value
                    ' Here the DBNull check reads the cell value, so a missing shipping id becomes
                    ' "0".
                    If IsDBNull(DataGridView1.Rows(x).Cells("shipping_id_number").Value) Then
                        trakingShipping = 0
                    Else
                        trakingShipping = DataGridView1.Rows(x).Cells("shipping_id_number").Value
                    End If
                    ' The purchase order reference is passed to the download calls for customers
                    ' 23, 81 and 80/103 and to the converter of the stored label.
                    Dim noPurchaseOrder As String = DataGridView1.Rows(x).Cells("reference_order_number").Value

                    ' The recipient name is passed to the Mercado Libre and Linio downloads.
                    ' "SinNombre" stands in when the column is DBNull.
                    If IsDBNull(DataGridView1.Rows(x).Cells("shipping_recipient").Value) Then
                        customer_name = "SinNombre"
                    Else
                        customer_name = DataGridView1.Rows(x).Cells("shipping_recipient").Value
                    End If

                    If IsDBNull(DataGridView1.Rows(x).Cells("carrier_name").Value) Then
                        carrierService = ""
                    Else
                        carrierService = DataGridView1.Rows(x).Cells("carrier_name").Value
                    End If

                    ' The case is chosen from the raw cell value, and it is compared with the
                    ' integer lists below.
                    Select Case DataGridView1.Rows(x).Cells("customer_id").Value
                        Case 27, 87, 86 '---------------------------------MERCADO LIBRE------------------------------------
                            Dim countMultiguia As Integer


                            countMultiguia = ModelWarehouse._isMultiguia(saleId, 1)

                            Dim imprimirB64 As String

                            ' Here only a count above 1 is merged, while printing merges at 1 or
                            ' more. An order with a count of exactly 1 goes to _download_MLLabel.
                            If countMultiguia > 1 Then
                                ' Only a count above 1 is merged here. A count of 1 goes to
                                ' _download_MLLabel, as the comment above states.
                                imprimirB64 = ModelWarehouse._mergeTrackingLabelBase4(saleId, countMultiguia, 1, carrierService)
                                If imprimirB64 = "0" Then
                                    MsgBox("No se pudo unir la multiguia, revise que todas las guias esten correctas, el proceso termina aqui", MsgBoxStyle.Information, "Error")
                                    ' A failed merge stops the whole download run. Rows after this
                                    ' one are not processed, and the folder is not opened.
                                    Return
                                Else
                                    ' Convert.FromBase64String throws FormatException when the
                                    ' merged text is not valid base64. Only the "0" sentinel is
                                    ' checked before this.
                                    Dim oByte() As Byte = Convert.FromBase64String(imprimirB64)
                                    Dim hdpath As String = clsRutas.Local("C:\MerchantExportCH\guias")
                                    ' For example, order 5123 is written as "5123.pdf".
                                    Dim fileName As String = saleId & ".pdf"

                                    If (IO.Directory.Exists(hdpath) = False) Then
                                        ' The folder is created on first use, so it exists before
                                        ' the FileStream opens.
                                        IO.Directory.CreateDirectory(hdpath) 'Create the working directory
                                    End If

                                    Dim oFileStream As System.IO.FileStream
                                    ' FileMode.Create overwrites an existing <saleId>.pdf.
                                    ' Downloading again replaces the earlier file.
                                    oFileStream = New System.IO.FileStream(clsRutas.Local(hdpath & "\" & fileName), System.IO.FileMode.Create)
                                    ' All decoded bytes are written in one call, and the stream is
                                    ' closed right after, before the next row is handled.
                                    oFileStream.Write(oByte, 0, oByte.Length)
                                    oFileStream.Close()

                                End If
                            Else
                                ' When the model reports success, nothing more is done here. When
                                ' it fails, the stored tracking label is fetched and converted
                                ' instead.
                                If ModelWarehouse._download_MLLabel(saleId, detailId, DataGridView1.Rows(x).Cells("shipping_id_number").Value, customer_name, DataGridView1.Rows(x).Cells("customer_id").Value) = True Then

                                Else
                                    ' The stored label is looked up with the same arguments,
                                    ' (saleId, 1, False), that the print path uses.
                                    imprimirB64 = ModelWarehouse._getTrackingNumberBase64(saleId, 1, False)
                                    ' The converter gets the customer id straight from the grid
                                    ' cell, not a converted integer.
                                    imprimirB64 = ModelWarehouse._base64converter(imprimirB64, saleId, productId, sellerSku, qty, carrierService, DataGridView1.Rows(x).Cells("customer_id").Value, noPurchaseOrder)

                                End If

                            End If

                        Case 23

                            ' The download result is tested, but both outcomes continue to the
                            ' next row the same way.
                            If ModelWarehouse._download_LNLabel(saleId, detailId, customer_name, trakingShipping, noPurchaseOrder) = True Then

                            End If

                        Case 81 'Walmart api

                            ' The download action uses _downloadB64_WMLabel_BETA, while printing
                            ' for customer 81 uses ContMultiguia. The returned text is kept in
                            ' linkDescarga and is not read again here.
                            Dim linkDescarga As String = ModelWarehouse._downloadB64_WMLabel_BETA(saleId, noPurchaseOrder, productId, DataGridView1.Rows(x).Cells("seller_sku").Value, qty)

                        Case 80, 103 '-------------------------------CLAROSHOP, SEARS---------------------------------

                            ' The returned text is kept in base64 and not written to a file by
                            ' this method.
                            Dim base64 As String = ModelWarehouse._downloadB64_CSLabel(saleId, noPurchaseOrder, productId, sellerSku, qty, carrierService, DataGridView1.Rows(x).Cells("customer_id").Value)

                        Case Else

                            Dim countMultiguia As Integer
                            Dim tracking As String


                            countMultiguia = ModelWarehouse._isMultiguia(saleId, 1)
                            ' Same merge threshold as Mercado Libre: above 1 is merged, otherwise
                            ' the stored label is used.
                            If countMultiguia > 1 Then
                                ' A merge failure here also ends the whole run with Return, so
                                ' later rows are skipped and the folder is not opened.
                                tracking = ModelWarehouse._mergeTrackingLabelBase4(saleId, countMultiguia, 1, carrierService)
                                If tracking = "0" Then
                                    MsgBox("No se pudo unir la multiguia, revise que todas las guias esten correctas, el proceso termina aqui", MsgBoxStyle.Information, "Error")
                                    Return
                                End If
                            Else
                                tracking = ModelWarehouse._getTrackingNumberBase64(saleId, 1, False)

                            End If
                            ' A missing label is shown to the user, and the loop continues with
                            ' the next selected row.
                            If tracking = "0" Or IsNothing(tracking) Then
                                MsgBox("El pedido: " & saleId & " no tiene guia  o ya fue archivada, favor de crear una antes de asignarlo." & vbNewLine & "El proceso continuará con el resto de los pedidos seleccionados", MsgBoxStyle.Information, "Aviso")
                            Else
                                ' The stored or merged label is decoded and written as
                                ' <saleId>.pdf in the same way as for the first customer group.
                                Dim oByte() As Byte = Convert.FromBase64String(tracking)
                                Dim hdpath As String = clsRutas.Local("C:\MerchantExportCH\guias")
                                Dim fileName As String = saleId & ".pdf"

                                If (IO.Directory.Exists(hdpath) = False) Then
                                    IO.Directory.CreateDirectory(hdpath) 'Create the working directory
                                End If

                                Dim oFileStream As System.IO.FileStream
                                oFileStream = New System.IO.FileStream(clsRutas.Local(hdpath & "\" & fileName), System.IO.FileMode.Create)
                                oFileStream.Write(oByte, 0, oByte.Length)
                                oFileStream.Close()
                            End If

                    End Select

                    ' Fixed 5-second pause on the UI thread after every selected row. For example,
                    ' ten orders add at least 50 seconds, and the form does not respond meanwhile.
                    Thread.Sleep(5000)
                End If
            Next
            ' This message follows the loop whatever happened per row, unless a merge failure
            ' returned earlier.
            MsgBox("El proceso termino con exito", MsgBoxStyle.Information, "Aviso")
            ' Opens the labels folder in the shell once every row has been handled.
            clsRutas.Abre("C:\MerchantExportCH\guias")

        ElseIf actionType = "-------" Then
            ' The placeholder entry in the action list. Nothing is done, but the confirmation
            ' above has already been shown.
            MsgBox("Seleccione una accion valida", MsgBoxStyle.Information, "Aviso")
            ' Return here ends the click with no row read.
            Return
        ElseIf actionType = "EstatusPaqueteria" Then
            ' One command is reused for all rows. Parameters.Clear runs before each parameterized
            ' update so the value from the previous row is dropped.
            Dim cmdEG As New MySqlCommand
            Dim tracking As String
            Dim carrierName As String
            ' Every update below assigns carrierShippingStatus just before it runs, so a value
            ' from an earlier row is never written.
            Dim carrierShippingStatus As String = "NA"
            Dim customer_id As Integer
            Dim noPurchaseOrder As String
            ' The loop counter reuses r, the variable that held the dialog answer. By this point
            ' the answer has already been checked.
            For r = 0 To DataGridView1.Rows.Count - 1
                If DataGridView1.Rows(r).Cells("chk").Value Then
                    saleId = DataGridView1.Rows(r).Cells("sale_order_id").Value

                    noPurchaseOrder = DataGridView1.Rows(r).Cells("reference_order_number").Value
                    customer_id = DataGridView1.Rows(r).Cells("customer_id").Value
                    If IsDBNull(DataGridView1.Rows(r).Cells("tracking_number").Value) Then
                        tracking = "0"
                    Else
                        tracking = DataGridView1.Rows(r).Cells("tracking_number").Value
                    End If

                    If IsDBNull(DataGridView1.Rows(r).Cells("carrier_name").Value) Then
                        carrierName = "0"
                    Else
                        carrierName = DataGridView1.Rows(r).Cells("carrier_name").Value
                    End If
                    ' Under Option Compare Text these three tests match the same names. Any name
                    ' containing "fedex" in any case takes the FedEx service.
                    If InStr(1, carrierName, "Fedex") > 0 Or InStr(1, carrierName, "FedEx") > 0 Or InStr(1, carrierName, "FEDEX") > 0 Then

                        ' A DBNull tracking number reaches this call as "0".
                        Dim shippingFD As String = ModelFedex._getFedexShippingStatus(tracking)
                        ' JObject.Parse throws on text that is not JSON, and that exception is not
                        ' caught here.
                        Dim o As JObject = JObject.Parse(shippingFD)

                        ' The status is saved only when the service reports error "0". Otherwise
                        ' the stored status is left unchanged.
                        If o.SelectToken("error") = "0" Then
                            ' The msg token becomes the stored status text as the service returned
                            ' it.
                            carrierShippingStatus = o.SelectToken("msg")
                            cmdEG.Parameters.Clear()
                            ' saleId is an Integer, so only digits are added to the statement. The
                            ' status value goes in as a parameter.
                            cmdEG.CommandText = "UPDATE sale_order_header SET carrier_shipping_status = @carrierShippingStatus WHERE sale_order_id = " & saleId
                            cmdEG.Parameters.AddWithValue("@carrierShippingStatus", carrierShippingStatus)
                            ModelMain._InsertUpdateData(cmdEG)
                        End If

                    ElseIf InStr(1, carrierName, "Estafeta") > 0 Then
                        ' Both the order id and the tracking number are passed to the tracking
                        ' lookup.
                        Dim shippingEST As String = ModelEstafeta._getEstafetaTracking(saleId, tracking)
                        ' "0" from the Estafeta call sets the status to 'NA' and moves to the next
                        ' row without parsing XML.
                        If shippingEST = "0" Then
                            ' The parameters are not cleared here, but this statement uses a
                            ' literal value and references no parameter.
                            cmdEG.CommandText = "UPDATE sale_order_header SET carrier_shipping_status = 'NA' WHERE sale_order_id = " & saleId
                            ModelMain._InsertUpdateData(cmdEG)
                            Continue For
                        End If
                        Dim doc As New Xml.XmlDocument
                        ' LoadXml sits outside the Try, so text that is not well-formed XML throws
                        ' out of the handler and leaves the remaining rows unprocessed.
                        doc.LoadXml(shippingEST)
                        Try
                            ' The first statusSPA element is used. When it is missing, Item(0) is
                            ' Nothing, the property access throws, and "Sin informacion" is saved
                            ' instead.
                            carrierShippingStatus = doc.GetElementsByTagName("statusSPA").Item(0).InnerXml

                        Catch ex As Exception
                            carrierShippingStatus = "Sin informacion"
                        End Try

                        cmdEG.Parameters.Clear()
                        cmdEG.CommandText = "UPDATE sale_order_header SET carrier_shipping_status = @carrierShippingStatus WHERE sale_order_id = " & saleId
                        cmdEG.Parameters.AddWithValue("@carrierShippingStatus", carrierShippingStatus)
                        ModelMain._InsertUpdateData(cmdEG)
                    Else
                        ' Every carrier other than FedEx and Estafeta goes to the SrEnvios
                        ' service. This includes rows whose carrier was DBNull and became "0".
                        Dim shippingSR As String = ModelSrEnvios._getSrEnviosShippingEstatus(carrierName, tracking)

                        ' Like the JSON parse above, this throws out of the handler when the
                        ' response is not JSON.
                        Dim o2 As JObject = JObject.Parse(shippingSR)

                        ' Any error value other than "1" is taken as success, and the first entry
                        ' in data supplies the status.
                        If o2.SelectToken("error") <> "1" Then
                            ' The path "data[0].status" reads the status field of the first
                            ' element of the data array.
                            carrierShippingStatus = o2.SelectToken("data[0].status")
                            cmdEG.Parameters.Clear()
                            cmdEG.CommandText = "UPDATE sale_order_header SET carrier_shipping_status = @carrierShippingStatus WHERE sale_order_id = " & saleId
                            cmdEG.Parameters.AddWithValue("@carrierShippingStatus", carrierShippingStatus)
                            ModelMain._InsertUpdateData(cmdEG)
                        End If
                    End If
                End If
            Next
            ' The grid reload after this message shows the updated carrier_shipping_status values.
            MsgBox("El proceso termino con exito", MsgBoxStyle.Information, "Aviso")
            _SearchWarehouseDeliveryOrderList()
        ElseIf actionType = "Entregado" Then

            ' Entregado sets status 12 on every checked row directly. Unlike the print path, the
            ' current status is not checked.
            For x = 0 To DataGridView1.Rows.Count - 1
                If DataGridView1.Rows(x).Cells("chk").Value Then
                    saleId = DataGridView1.Rows(x).Cells("sale_order_id").Value
                    detailId = DataGridView1.Rows(x).Cells("sale_order_detail_id").Value
                    ' Status 12 replaces the current status outright. No tracking-only entry is
                    ' added, unlike a print of an order that is past status 6.
                    ModelSales._updSaleOrderStatus(saleId, detailId, 12)


                End If
            Next
            ' This message appears after every checked row has been updated, with no per-row
            ' result.
            MsgBox("El proceso termino con exito", MsgBoxStyle.Information, "Aviso")

            _SearchWarehouseDeliveryOrderList()
        ElseIf actionType = "Embarcado" Then

            For x = 0 To DataGridView1.Rows.Count - 1
                If DataGridView1.Rows(x).Cells("chk").Value Then
                    saleId = DataGridView1.Rows(x).Cells("sale_order_id").Value
                    ' As in the Entregado branch, only the order id and the detail id are read
                    ' from each row.
                    detailId = DataGridView1.Rows(x).Cells("sale_order_detail_id").Value
                    ' Embarcado sets status 11 directly on every checked row, whatever its current
                    ' status.
                    ModelSales._updSaleOrderStatus(saleId, detailId, 11)

                End If
            Next
            ' No per-row outcome is reported. Only this single message is shown.
            MsgBox("El proceso termino con exito", MsgBoxStyle.Information, "Aviso")
            ' The reload shows the new status 11 and clears the current selection.
            _SearchWarehouseDeliveryOrderList()
        End If
    End Sub


End Class
