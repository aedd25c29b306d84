' Handles the bulk-action button of the billing log form: after one general confirmation it reads
' the action chosen in ActionMerchantCB and runs the matching branch over the rows of
' DataGridView1 whose "chk" cell is set. The branches refresh carrier shipping status, push SKU
' data to a remote form record, request tax documents row by row or consolidated across rows,
' create credit notes, or export a PDF. Most document branches first require all checked rows to
' share one customer_id, then test that id against a fixed value or against the pipe-separated
' list read from m_configuration. Per-row outcomes go into the grid of
' WarehouseDeliveryOrderListLog, and the list is reloaded with _SearchWarehouseDeliveryOrderList
' afterwards. Option Compare Text makes every plain string comparison here case-insensitive,
' including the action-name tests.
Option Compare Text

Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Imports ElreVan.Boletinar
Imports ElreVan.BoletinarPost_
Imports ElreVan.BoletinarPost_.model
Imports IDAutomation.Windows.Forms.LinearBarCode
Imports System.Runtime.InteropServices

Partial Public Class BitacoraFacturacion
    Inherits Telerik.WinControls.UI.RadForm

    ''' <summary>
    ''' Runs once per click, and the action text picks exactly one branch of the If chain below. The
    ''' locals declared ahead of the chain (sale_order_id, permitido, IdcheckRows) start fresh on
    ''' every click, so no branch sees values left from an earlier run.
    ''' </summary>
    Private Sub BtnAplicar_Click(sender As Object, e As EventArgs) Handles BtnAplicar.Click


        ' This first Yes/No covers every action, including the PDF export and the shipping
        ' refresh. Answering No leaves before the configuration query or any grid access. Most
        ' branches then ask a second, action-specific question before doing any work.
        Dim answare As Integer = RadMessageBox.Show("¿Esta a punto de hacer un cambio masivo en MERCHANT, desea continuar?", "Aviso", MessageBoxButtons.YesNo)

        If answare = DialogResult.No Then
            Return
        End If

        ' sale_order_id is written per row by the shipping-status branch, and 'Nota de Credito
        ' Total' stores the first checked row's id in it so it can look up an earlier document
        ' request for that order.
        Dim sale_order_id As Integer
        Dim sale_order_type_id As Integer
        Dim Accion As String
        Dim permitido As Boolean = False
        ' IdcheckRows becomes True as soon as one checked row is found. The two credit-note
        ' branches use it to refuse a run with nothing selected before any platform test is made.
        Dim IdcheckRows As Boolean = False


        ' The visible text of the selected combo item is the action key. Each ElseIf below
        ' compares it with a literal branch name, so renaming an item in the combo without
        ' changing the matching literal makes that action do nothing.
        Accion = ActionMerchantCB.SelectedItem.Text

        Dim cmdConfig As New MySqlConnector.MySqlCommand
        ' The query runs before the action is examined, so every action that passes the first
        ' confirmation costs one scalar read, even the branches that never use the list and the
        ' placeholder action that is rejected just below.
        cmdConfig.CommandText = "SELECT value FROM m_configuration WHERE name = 'BSALE_CUST_ID_ACTIVE';"
        Dim BsaleCustIdActive As String = ModelMain._execScalar(cmdConfig)
        ' The setting is split on '|' into a list of customer ids: a value such as "27|112"
        ' becomes {"27", "112"}. Both credit-note branches scan this array to decide whether the
        ' selected platform may receive a credit note.
        Dim dt As String() = BsaleCustIdActive.Split("|"c)

        ' The placeholder entry stops the run with a notice before any branch is entered, so no
        ' grid row is read.
        If Accion = "-------" Then
            MsgBox("Seleccione una accion valida", vbInformation, "Aviso")
            Return
        End If

        ' Shipping-status refresh: for each checked row the carrier name picks one of three
        ' lookups, and a successful answer is written to sale_order_header.carrier_shipping_status
        ' for that sale order. Rows whose lookup reports an error keep the status already stored;
        ' no per-row result is shown.
        If Accion = "EstatusPaqueteria" Then


            ' One command object is reused for every row. Each branch clears its parameters before
            ' setting new SQL, so the @shipping_status value of the previous row cannot be carried
            ' into the next update.
            Dim cmd As New MySqlConnector.MySqlCommand
            Dim tracking_number As String
            Dim shipping_carrier As String
            Dim customer_id As Integer
            ' shipping_status is declared once for the whole loop. It only changes inside a
            ' successful lookup, and every update that uses the variable assigns it immediately
            ' before, so the "NA" start value never reaches the database through it.
            Dim shipping_status As String = "NA"

            For i = 0 To DataGridView1.Rows.Count - 1

                If DataGridView1.Rows(i).Cells("chk").Value Then


                    sale_order_id = DataGridView1.Rows(i).Cells("sale_order_id").Value
                    Dim reference_order_number As String = DataGridView1.Rows(i).Cells("reference_order_number").Value

                    customer_id = DataGridView1.Rows(i).Cells("customer_id").Value

                    ' A null tracking number or carrier becomes the text "0", so the InStr tests
                    ' and the lookup calls below always receive a string. A carrier of "0" matches
                    ' neither named test and is sent to the last lookup with "0" as the carrier
                    ' name.
                    If IsDBNull(DataGridView1.Rows(i).Cells("tracking_number").Value) Then
                        tracking_number = "0"
                    Else
                        tracking_number = DataGridView1.Rows(i).Cells("tracking_number").Value
                    End If

                    If IsDBNull(DataGridView1.Rows(i).Cells("carrier_name").Value) Then
                        shipping_carrier = "0"
                    Else
                        shipping_carrier = DataGridView1.Rows(i).Cells("carrier_name").Value
                    End If


                    ' vbTextCompare already makes each InStr test case-insensitive, so any
                    ' capitalization of the name anywhere in the carrier text matches the first
                    ' test. InStr returns the 1-based position of the match, and a result above 0
                    ' means the text was found.
                    If InStr(1, shipping_carrier, "Fedex", vbTextCompare) > 0 Or InStr(1, shipping_carrier, "FedEx", vbTextCompare) > 0 Or InStr(1, shipping_carrier, "FEDEX", vbTextCompare) > 0 Then


                        ' The lookup result is parsed as JSON. Only an "error" value of "0" counts
                        ' as success, and then the "msg" text becomes the stored status; any other
                        ' value leaves the row unchanged. Text that is not valid JSON makes Parse
                        ' throw, and this branch has no Try around it.
                        Dim ResulFedex As String = ModelFedex._getFedexShippingStatus(tracking_number)
                        Dim objResultFedex As Newtonsoft.Json.Linq.JObject
                        objResultFedex = Newtonsoft.Json.Linq.JObject.Parse(ResulFedex)

                        If objResultFedex.SelectToken("error") = "0" Then

                            shipping_status = objResultFedex.SelectToken("msg")
                            cmd.Parameters.Clear()
                            cmd.CommandText = "UPDATE sale_order_header SET carrier_shipping_status = @shipping_status WHERE sale_order_id = " & sale_order_id
                            cmd.Parameters.AddWithValue("@shipping_status", shipping_status)
                            ModelMain._InsertUpdateData(cmd)
                        End If

                    ElseIf InStr(1, shipping_carrier, "Estafeta", vbTextCompare) Then


                        ' This lookup receives the sale order id as well as the tracking number. A
                        ' result of "0" resets the stored status to the literal 'NA'; any other
                        ' result is loaded as an XML document.
                        Dim ResulEstafeta As String = ModelEstafeta._getEstafetaTracking(sale_order_id, tracking_number)
                        If ResulEstafeta = "0" Then
                            cmd.Parameters.Clear()
                            cmd.CommandText = "UPDATE sale_order_header SET carrier_shipping_status = 'NA' WHERE sale_order_id = " & sale_order_id
                            ModelMain._InsertUpdateData(cmd)
                        Else
                            Dim xmlDoc As New System.Xml.XmlDocument
                            ' Clearing XmlResolver stops LoadXml from fetching any external DTD or
                            ' entity that the returned document names, so parsing uses only the
                            ' text itself.
                            xmlDoc.XmlResolver = Nothing
                            xmlDoc.LoadXml(ResulEstafeta)

                            Try
                                ' Only the first statusSPA element is read. When the tag is
                                ' absent, Item(0) yields Nothing and reading InnerXml throws; the
                                ' Catch turns that into "Sin informacion", so the row still
                                ' receives a status instead of keeping the old one.
                                shipping_status = xmlDoc.GetElementsByTagName("statusSPA").Item(0).InnerXml
                            Catch ex As Exception
                                shipping_status = "Sin informacion"

                            End Try

                            cmd.Parameters.Clear()
                            cmd.CommandText = "UPDATE sale_order_header SET carrier_shipping_status = @shipping_status WHERE sale_order_id = " & sale_order_id
                            cmd.Parameters.AddWithValue("@shipping_status", shipping_status)
                            ModelMain._InsertUpdateData(cmd)

                        End If
                    Else

                        ' Any carrier not matched above goes here, and the carrier name itself is
                        ' passed so the lookup can choose the service. Success is any "error"
                        ' other than "1", and the stored status is the status field of the first
                        ' element of the "data" array.
                        Dim ResulSrEnvios As String = ModelSrEnvios._getSrEnviosShippingEstatus(shipping_carrier, tracking_number)
                        Dim objResultSrEnvios As Newtonsoft.Json.Linq.JObject
                        objResultSrEnvios = Newtonsoft.Json.Linq.JObject.Parse(ResulSrEnvios)


                        If objResultSrEnvios.SelectToken("error") <> "1" Then

                            shipping_status = objResultSrEnvios.SelectToken("data[0].status")
                            cmd.Parameters.Clear()
                            cmd.CommandText = "UPDATE sale_order_header SET carrier_shipping_status = @shipping_status WHERE sale_order_id = " & sale_order_id
                            cmd.Parameters.AddWithValue("@shipping_status", shipping_status)
                            ModelMain._InsertUpdateData(cmd)
                        End If

                    End If


                End If
            Next
            ' The success notice appears however many rows failed, because a failed lookup only
            ' skips that row's update. The reload afterwards makes the new statuses visible in the
            ' list.
            MsgBox("El proceso termino con exito", vbInformation, "Aviso")
            _SearchWarehouseDeliveryOrderList()
            Return

        ElseIf Accion = "SyncZoho" Then

            ' ID_zoho is declared once for the branch but set back to Nothing for each matching
            ' row before the result loop, so a row with no match never sends an update under the
            ' previous row's id.
            Dim ID_zoho As String

            ' Remote record sync: each checked row whose sale_order_type_id is 2 is searched by
            ' its reference_order_number and seller_sku, and the record found gets the row's sku
            ' and product name written back.
            For i = 0 To DataGridView1.Rows.Count - 1

                ' The type cell is read for every row, checked or not, before the checkbox test. A
                ' checked row of any type other than 2 is skipped without a message.
                sale_order_type_id = DataGridView1.Rows(i).Cells("sale_order_type_id").Value
                If DataGridView1.Rows(i).Cells("chk").Value Then

                    If sale_order_type_id = 2 Then

                        Dim reference_order_number As String = DataGridView1.Rows(i).Cells("reference_order_number").Value
                        sale_order_id = DataGridView1.Rows(i).Cells("sale_order_id").Value

                        Dim seller_sku As String = DataGridView1.Rows(i).Cells("seller_sku").Value
                        Dim product_id As Integer = DataGridView1.Rows(i).Cells("product_id").Value
                        Dim quantity As Integer = DataGridView1.Rows(i).Cells("quantity").Value

                        Dim c1 As Decimal = DataGridView1.Rows(i).Cells("c1").Value
                        Dim c2 As Decimal = DataGridView1.Rows(i).Cells("c2").Value
                        Dim c3 As Decimal = DataGridView1.Rows(i).Cells("c3").Value

                        ' The search criteria join the two fields as key=value pairs separated by
                        ' '&', with the grid values inserted exactly as they stand.
                        Dim resultzoho As String = ModelZoho._SearchInZohoForms("order-management-cross-border", "Facturacion_MT_ELT_Report", "Numero_contenedor=" & reference_order_number & "&Producto=" & seller_sku)


                        Dim objResultZoho As Newtonsoft.Json.Linq.JObject
                        objResultZoho = Newtonsoft.Json.Linq.JObject.Parse(resultzoho)

                        ' Only a response code of "3000" is handled; any other code leaves the row
                        ' untouched and reports nothing.
                        If objResultZoho.SelectToken("code") = "3000" Then

                            ' The JSONPath filter keeps the entries of "included" whose type is
                            ' 'data'. The loop overwrites ID_zoho on each pass, so when two
                            ' entries match, the attributes.ID of the second one is the record
                            ' that gets updated.
                            Dim ResulData = objResultZoho.SelectTokens("$.included[?(@.type == 'data')]")

                            ID_zoho = Nothing
                            For index = 0 To ResulData.Count - 1
                                ID_zoho = ResulData(index).SelectToken("attributes.ID")
                            Next

                            ' Serializes an anonymous object into
                            ' {"data":{"sku":...,"product_name":...}}. SafeStr is applied to the
                            ' product name cell, while the sku is taken straight from the grid
                            ' value read earlier.
                            Dim jsonz As String = Newtonsoft.Json.JsonConvert.SerializeObject(New With {.data = New With {.sku = seller_sku, .product_name = SafeStr(DataGridView1.Rows(i).Cells("product_name").Value)}})

                            ' No update is sent when the filter found no entry. This branch ends
                            ' by falling out of the If chain, with no completion notice and no
                            ' list reload.
                            If ID_zoho IsNot Nothing Then
                                ModelZoho._UpdateZohoRecord("order-management-cross-border", "Facturacion_MT_ELT_Report", ID_zoho, jsonz)
                            End If

                        End If


                    End If


                End If

            Next


        ElseIf Accion = "Boletear Pedido" Then

            ' Per-row document request, dispatched on the single platform shared by the checked
            ' rows: 27 and 113 send each row's price, quantity, product and shipping fields, 112
            ' sends shipping and order references, 28 does nothing, and any other id is rejected
            ' with a warning.
            Dim answareProcess As New Integer
            answareProcess = RadMessageBox.Show("Estas Apunto de Timbrar las Boletas de los SO_id seleccionados", "Aviso", MessageBoxButtons.YesNo)

            If answareProcess = DialogResult.No Then
                Return
            End If

            Dim customer_name As String


            Dim cmd As New MySqlConnector.MySqlCommand

            Dim cont_EmpresPrint_Fact As Integer = 0
            Dim cont_EmpresPrin_Boleta As Integer = 0

            Dim cont_Print_Fact As Integer = 0
            Dim cont_Print_Boleta As Integer = 0

            Dim bsale_doc_type_id As String = ""
            Dim bsale_request_status_id As Integer = 0

            Dim plat_selected = 0
            Dim plat_id = 0

            'Ciclo para validar si los items selccionados son de una misma plataforma


            For Each row As DataGridViewRow In DataGridView1.Rows

                If row.Cells("chk").Value Then

                    ' plat_selected doubles as the first-row flag: while it is 0 the row's
                    ' customer_id becomes the reference plat_id, and each later checked row must
                    ' match it. With checked customer ids 27, 27, 112 the third row triggers the
                    ' warning and the method returns before any document is requested. With no row
                    ' checked it stays 0.
                    If plat_selected = 0 Then


                        plat_id = row.Cells("customer_id").Value
                        plat_selected = plat_id
                    Else

                        plat_selected = row.Cells("customer_id").Value

                        If plat_selected <> plat_id Then

                            RadMessageBox.Show("Los items selecionados no pertencen a una misma plataforma", "Pltaforma Items", MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                            Return

                        End If

                    End If
                End If
            Next

            ' With nothing checked, plat_selected is still 0 and lands in Case Else, which shows
            ' the invalid-platform warning and reloads the list.
            Select Case plat_selected

                Case 27


                    '###############################################################################################
                    ' MercadoLibre (Chile)

                    WarehouseDeliveryOrderListLog.Dispose()

                    ' Disposing the form's default instance just before this loop means the next
                    ' access to WarehouseDeliveryOrderListLog builds a new form, so its log grid
                    ' starts empty for this run.
                    For Index = 0 To DataGridView1.Rows.Count - 1

                        If DataGridView1.Rows(Index).Cells("chk").Value Then

                            customer_name = DataGridView1.Rows(Index).Cells("customer_name").Value
                            Dim reference_order_number As String = DataGridView1.Rows(Index).Cells("reference_order_number").Value
                            Dim shipping_id_number As String = DataGridView1.Rows(Index).Cells("shipping_id_number").Value

                            ' bsale_doc_type_id and bsale_request_status_id are passed in and read
                            ' again after the call to word the log line. The two single-space
                            ' strings fill the argument positions between shipping_recipient and
                            ' the address lines.
                            Select Case Boletear_ML(DataGridView1.Rows(Index).Cells("sale_order_id").Value,
                                                DataGridView1.Rows(Index).Cells("unit_price_tax_inc").Value,
                                                DataGridView1.Rows(Index).Cells("quantity").Value,
                                                DataGridView1.Rows(Index).Cells("seller_sku").Value,
                                                DataGridView1.Rows(Index).Cells("product_name").Value,
                                                reference_order_number,
                                                DataGridView1.Rows(Index).Cells("shipping_recipient").Value,
                                                " ",
                                                " ",
                                                DataGridView1.Rows(Index).Cells("shipping_address1").Value,
                                                DataGridView1.Rows(Index).Cells("shipping_address2").Value,
                                                customer_name,
                                                bsale_doc_type_id,
                                                bsale_request_status_id)

                                Case True

                                    ' After a successful call, a status of 22 is logged with the
                                    ' 'Boleta' wording and any other status with the 'factura'
                                    ' wording. A False result logs ERROR together with whatever
                                    ' bsale_doc_type_id holds.
                                    If bsale_request_status_id = 22 Then

                                        Dim Rowitem As String() = {DataGridView1.Rows(Index).Cells("sale_order_id").Value, "OK", "Se solicito Boleta " & bsale_doc_type_id}
                                        WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(Rowitem)

                                    Else

                                        Dim Rowitem As String() = {DataGridView1.Rows(Index).Cells("sale_order_id").Value, "OK", "Se solicito factura " & bsale_doc_type_id}
                                        WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(Rowitem)

                                    End If

                                Case Else
                                    Dim Rowitem As String() = {DataGridView1.Rows(Index).Cells("sale_order_id").Value, "ERROR", "No se tinbro " & bsale_doc_type_id}
                                    WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(Rowitem)

                            End Select

                        End If

                    Next
                    ' ShowDialog blocks until the log is closed, so the list reload below runs
                    ' only after the user has read the results.
                    WarehouseDeliveryOrderListLog.ShowDialog()

                    _SearchWarehouseDeliveryOrderList()
                    Return

                Case 112

                    '###############################################################################################
                    ' FALABELLA - PARIS (CHILE)

                    WarehouseDeliveryOrderListLog.Dispose()

                    ' Same loop as platform 27 but through Facturar_All_Paris, which receives
                    ' shipping_id_number and the order reference instead of the price, product and
                    ' address fields.
                    For Index = 0 To DataGridView1.Rows.Count - 1

                        If DataGridView1.Rows(Index).Cells("chk").Value Then

                            customer_name = DataGridView1.Rows(Index).Cells("customer_name").Value
                            Dim reference_order_number As String = DataGridView1.Rows(Index).Cells("reference_order_number").Value
                            Dim shipping_id_number As String = DataGridView1.Rows(Index).Cells("shipping_id_number").Value

                            Select Case Facturar_All_Paris(DataGridView1.Rows(Index).Cells("sale_order_id").Value,
                                                shipping_id_number,
                                                reference_order_number,
                                                DataGridView1.Rows(Index).Cells("quantity").Value,
                                                DataGridView1.Rows(Index).Cells("seller_sku").Value,
                                                customer_name,
                                                bsale_doc_type_id,
                                                bsale_request_status_id)

                                Case True

                                    If bsale_request_status_id = 22 Then

                                        Dim Rowitem As String() = {DataGridView1.Rows(Index).Cells("sale_order_id").Value, "OK", "Se solicito Boleta " & bsale_doc_type_id}
                                        WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(Rowitem)

                                    Else

                                        Dim Rowitem As String() = {DataGridView1.Rows(Index).Cells("sale_order_id").Value, "OK", "Se solicito factura " & bsale_doc_type_id}
                                        WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(Rowitem)

                                    End If

                                Case Else
                                    Dim Rowitem As String() = {DataGridView1.Rows(Index).Cells("sale_order_id").Value, "ERROR", "No se tinbro " & bsale_doc_type_id}
                                    WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(Rowitem)

                            End Select


                        End If

                    Next
                    WarehouseDeliveryOrderListLog.ShowDialog()

                    _SearchWarehouseDeliveryOrderList()
                    Return


                    '###############################################################################################
                    ' RIPLEY ()
                Case 113


                    For Index = 0 To DataGridView1.Rows.Count - 1

                        If DataGridView1.Rows(Index).Cells("chk").Value Then

                            customer_name = DataGridView1.Rows(Index).Cells("customer_name").Value

                            Dim reference_order_number As String = DataGridView1.Rows(Index).Cells("reference_order_number").Value
                            Dim shipping_id_number As String = DataGridView1.Rows(Index).Cells("shipping_id_number").Value

                            Select Case Boletear_Ripley(DataGridView1.Rows(Index).Cells("sale_order_id").Value,
                                                DataGridView1.Rows(Index).Cells("unit_price_tax_inc").Value,
                                                DataGridView1.Rows(Index).Cells("quantity").Value,
                                                DataGridView1.Rows(Index).Cells("seller_sku").Value,
                                                DataGridView1.Rows(Index).Cells("product_name").Value,
                                                reference_order_number,
                                                DataGridView1.Rows(Index).Cells("shipping_recipient").Value,
                                                " ",
                                                " ",
                                                DataGridView1.Rows(Index).Cells("shipping_address1").Value,
                                                DataGridView1.Rows(Index).Cells("shipping_address2").Value,
                                                customer_name,
                                                bsale_doc_type_id,
                                                bsale_request_status_id)

                                Case True

                                    If bsale_request_status_id = 22 Then

                                        Dim Rowitem As String() = {DataGridView1.Rows(Index).Cells("sale_order_id").Value, "OK", "Se solicito Boleta " & bsale_doc_type_id}
                                        WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(Rowitem)

                                    Else

                                        Dim Rowitem As String() = {DataGridView1.Rows(Index).Cells("sale_order_id").Value, "OK", "Se solicito factura " & bsale_doc_type_id}
                                        WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(Rowitem)

                                    End If

                                Case Else
                                    Dim Rowitem As String() = {DataGridView1.Rows(Index).Cells("sale_order_id").Value, "ERROR", "No se tinbro " & bsale_doc_type_id}
                                    WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(Rowitem)

                            End Select


                        End If

                    Next
                    WarehouseDeliveryOrderListLog.ShowDialog()
                    ' For platform 113 the log is not disposed before the loop; its rows are
                    ' cleared after the dialog closes instead, so the lines of this run do not
                    ' carry into the next one. This case has no Return and ends by leaving the
                    ' Select.
                    WarehouseDeliveryOrderListLog.DataGridView1.Rows.Clear()
                    _SearchWarehouseDeliveryOrderList()

                ' Platform 28 passes the uniformity check but does nothing: no document, no
                ' message and no reload.
                Case 28
                    Exit Select

                Case Else


                    RadMessageBox.Show("Los items selecionados no pertencen a las plataformas validas para facturacion", "plataformas validas", MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                    _SearchWarehouseDeliveryOrderList()
                    Return

            End Select

        ElseIf Accion = "TimbrarFacturasML" Then

            ' Per-row invoicing for platform 27 only. After the same single-platform check, each
            ' checked row is routed by its RUT_cliente cell to one of two invoice routines or to a
            ' plain message.
            Dim answareProcess As New Integer
            answareProcess = RadMessageBox.Show("Estas Apunto de Timbrar las Boletas de los SO_id seleccionados", "Aviso", MessageBoxButtons.YesNo)

            If answareProcess = DialogResult.No Then
                Return
            End If

            Dim cmd As New MySqlConnector.MySqlCommand

            Dim cont_Print_Fact As Integer = 0
            Dim cont_Print_Boleta As Integer = 0

            Dim cont_EmpresPrint_Fact As Integer = 0
            Dim cont_EmpresPrin_Boleta As Integer = 0

            Dim plat_selected = 0
            Dim plat_id = 0
            'Ciclo para validar si los items selccionados son de una misma plataforma


            For Each row As DataGridViewRow In DataGridView1.Rows

                If row.Cells("chk").Value Then

                    If plat_selected = 0 Then


                        plat_id = row.Cells("customer_id").Value
                        plat_selected = plat_id
                    Else

                        plat_selected = row.Cells("customer_id").Value

                        If plat_selected <> plat_id Then

                            RadMessageBox.Show("Los items selecionados no pertencen a una misma plataforma", "Pltaforma Items", MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                            Return

                        End If

                    End If
                End If
            Next


            ' An empty selection also ends here, because plat_selected then remains 0.
            If plat_selected <> 27 Then

                RadMessageBox.Show("Los items selecionados no pertencen a las plataformas validas para facturacion", "plataformas validas", MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                Return
            End If


            For Index = 0 To DataGridView1.Rows.Count - 1

                If DataGridView1.Rows(Index).Cells("chk").Value Then

                    Dim rut_string As String
                    Dim RutNumero As Integer

                    ' A null RUT shows a notice with the platform name and goes to
                    ' _Boletinar_InvoiceGen. A present RUT has its last character removed and the
                    ' rest converted to Integer before the threshold test.
                    If IsDBNull(DataGridView1.Rows(Index).Cells("RUT_cliente").Value) Then
                        Dim customer_name As String = DataGridView1.Rows(Index).Cells("customer_name").Value
                        MessageBox.Show("La plataforma es" & customer_name & "no hay rut 666666666")

                        _Boletinar_InvoiceGen(Index)
                        cont_EmpresPrint_Fact += 1
                    Else
                        rut_string = DataGridView1.Rows(Index).Cells("RUT_cliente").Value
                        ' Example: "12345678K" drops the final character and gives 12345678. A
                        ' remainder that does not convert to Integer raises an exception out of
                        ' this handler, since this branch has no Try.
                        RutNumero = rut_string.Substring(0, rut_string.Length - 1)
                        ' Above 60000000 the row only gets a message and no document routine is
                        ' called; 12345678 stays below and goes to _Boletinar_Invoice, while
                        ' 761234565 becomes 76123456 and stops at the message.
                        If RutNumero > 60000000 Then
                            MessageBox.Show("Factuacion de empresa")
                            cont_EmpresPrin_Boleta += 1
                        Else

                            _Boletinar_Invoice(Index)
                            cont_Print_Fact += 1
                        End If
                    End If

                End If
            Next

            ' The notice is the same whatever happened to each row; per-row outcomes of this
            ' branch are not written to the log grid.
            MsgBox("El proceso termino con exito", vbInformation, "Aviso")
            _SearchWarehouseDeliveryOrderList()
            Return


        ElseIf Accion = "TimbrarFacParis" Then


            ' Platform 112 only: every checked row goes through Facturar_All_Paris with a starting
            ' status of 2, and the status left after each call picks the log wording as in the
            ' other document loops.
            Dim answareProcess As New Integer
            answareProcess = RadMessageBox.Show("Estas Apunto de Timbrar  los SO_id seleccionados", "Aviso", MessageBoxButtons.YesNo)

            If answareProcess = DialogResult.No Then
                Return
            End If

            Dim plat_selected = 0
            Dim plat_id = 0

            'Ciclo para validar si los items selccionados son de una misma plataforma

            For Each row As DataGridViewRow In DataGridView1.Rows

                If row.Cells("chk").Value Then

                    If plat_selected = 0 Then


                        plat_id = row.Cells("customer_id").Value
                        plat_selected = plat_id
                    Else

                        plat_selected = row.Cells("customer_id").Value

                        If plat_selected <> plat_id Then

                            RadMessageBox.Show("Los items selecionados no pertencen a una misma plataforma", "Pltaforma Items", MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                            Return

                        End If

                    End If
                End If
            Next

            ' An empty selection also ends here, as plat_selected stays 0.
            If plat_selected <> 112 Then

                RadMessageBox.Show("Los items selecionados no pertencen a las plataformas validas para facturacion", "plataformas validas", MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                Return
            End If

            '###############################################################################################
            ' FALABELLA - PARIS (CHILE)

            WarehouseDeliveryOrderListLog.Dispose()

            ' The two values are shared across all rows of the loop, so each call starts from
            ' whatever the previous row's call left in them rather than from 2.
            Dim bsale_doc_type_id As String = ""
            Dim bsale_request_status_id As Integer = 2


            For Index = 0 To DataGridView1.Rows.Count - 1

                If DataGridView1.Rows(Index).Cells("chk").Value Then

                    Dim customer_name As String = DataGridView1.Rows(Index).Cells("customer_name").Value
                    Dim reference_order_number As String = DataGridView1.Rows(Index).Cells("reference_order_number").Value
                    Dim shipping_id_number As String = DataGridView1.Rows(Index).Cells("shipping_id_number").Value

                    Select Case Facturar_All_Paris(DataGridView1.Rows(Index).Cells("sale_order_id").Value,
                                                shipping_id_number,
                                                reference_order_number,
                                                DataGridView1.Rows(Index).Cells("quantity").Value,
                                                DataGridView1.Rows(Index).Cells("seller_sku").Value,
                                                customer_name,
                                                bsale_doc_type_id,
                                                bsale_request_status_id)

                        Case True

                            If bsale_request_status_id = 22 Then

                                Dim Rowitem As String() = {DataGridView1.Rows(Index).Cells("sale_order_id").Value, "OK", "Se solicito Boleta " & bsale_doc_type_id}
                                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(Rowitem)

                            Else

                                Dim Rowitem As String() = {DataGridView1.Rows(Index).Cells("sale_order_id").Value, "OK", "Se solicito factura " & bsale_doc_type_id}
                                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(Rowitem)

                            End If

                        Case Else
                            Dim Rowitem As String() = {DataGridView1.Rows(Index).Cells("sale_order_id").Value, "ERROR", "No se tinbro " & bsale_doc_type_id}
                            WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(Rowitem)

                    End Select

                End If

            Next

            WarehouseDeliveryOrderListLog.ShowDialog()

            _SearchWarehouseDeliveryOrderList()
            Return



        ElseIf Accion = "Nota Cred Parcial c2" Then

            ' Partial credit note for each checked row. The run needs at least one checked row, a
            ' single shared customer_id, and that id listed in the configuration read at the
            ' start.
            Dim answareProcess As New Integer
            answareProcess = RadMessageBox.Show("Estas Apunto de Crear Notas de Credito de los SO_id seleccionados", "Aviso", MessageBoxButtons.YesNo)

            If answareProcess = DialogResult.No Then
                Return
            End If

            Dim plat_selected = 0
            Dim plat_id As Integer = 0

            ' This first pass only records whether anything is checked. The uniformity check below
            ' walks the same rows again.
            For Each row_chk As DataGridViewRow In DataGridView1.Rows

                If row_chk.Cells("chk").Value Then

                    IdcheckRows = True

                End If
            Next

            If IdcheckRows Then
            Else
                RadMessageBox.Show("No has selecionado ningun item, por favor vuele a intentarlo", "Items", MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                Return

            End If

            For Each row As DataGridViewRow In DataGridView1.Rows

                If row.Cells("chk").Value Then

                    If plat_selected = 0 Then

                        plat_id = row.Cells("customer_id").Value
                        plat_selected = plat_id

                    Else

                        plat_selected = row.Cells("customer_id").Value
                        If plat_selected <> plat_id Then

                            RadMessageBox.Show("Los items selecionados no pertencen a una misma plataforma", "Pltaforma Items", MessageBoxButtons.OK, RadMessageIcon.Exclamation)

                            Return

                        End If
                    End If
                End If

            Next

            Dim plat_id_swapped As String()

            ' Each entry is compared with the numeric plat_selected, so the text is compared as a
            ' number: with the list {"27","112"}, a selection on 112 sets permitido at the second
            ' entry and stops the loop.
            plat_id_swapped = dt

            For Each plat_id_swap As String In plat_id_swapped

                If plat_selected = plat_id_swap Then

                    permitido = True
                    Exit For

                End If

            Next

            If permitido = False Then

                RadMessageBox.Show("Los items selecionados no pertencen a las plataformas validas para facturacion", "plataformas validas", MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                Return

            End If

            '###############################################################################################

            WarehouseDeliveryOrderListLog.Dispose()

            ' reference starts empty and is handed to Nota_Credito_Parcial; the log line appends
            ' whatever it holds after the call. The concept text and request type 2 are the same
            ' for every row of the run.
            Dim reference As String = ""
            Dim concepto As String = "Error en el concepto, ajuste costo de envio"
            Dim bsale_request_type_id As Integer = 2


            For Index = 0 To DataGridView1.Rows.Count - 1

                If DataGridView1.Rows(Index).Cells("chk").Value Then


                    Dim customer_name As String = DataGridView1.Rows(Index).Cells("customer_name").Value
                    Dim reference_order_number As String = DataGridView1.Rows(Index).Cells("reference_order_number").Value
                    Dim shipping_id_number As String = DataGridView1.Rows(Index).Cells("shipping_id_number").Value

                    Select Case Nota_Credito_Parcial(DataGridView1.Rows(Index).Cells("sale_order_id").Value,
                                                     reference_order_number,
                                                     customer_name,
                                                     DataGridView1.Rows(Index).Cells("customer_id").Value,
                                                     reference,
                                                     concepto,
                                                     bsale_request_type_id,
                                                     DataGridView1.Rows(Index).Cells("shipping_city").Value,
                                                     DataGridView1.Rows(Index).Cells("shipping_address1").Value)

                        Case True

                            Dim Rowitem As String() = {DataGridView1.Rows(Index).Cells("sale_order_id").Value, "OK", "Se Creo la Nota de Credito " & reference}
                            WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(Rowitem)


                        Case Else
                            Dim Rowitem As String() = {DataGridView1.Rows(Index).Cells("sale_order_id").Value, "ERROR", "No se Creo la Nota de Credito " & reference}
                            WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(Rowitem)

                    End Select

                End If

            Next

            ' Show opens the log without blocking, so the list reload below runs at once while the
            ' log stays open.
            WarehouseDeliveryOrderListLog.Show()

            _SearchWarehouseDeliveryOrderList()
            Return

        ElseIf Accion = "Nota de Credito Total" Then


            ' Full credit note: the same selection, single-platform and configured-list checks as
            ' the partial branch, then a check that an earlier document request exists. The whole
            ' branch runs inside a Try that reports any exception in a message box.
            Dim answareProcess As New Integer
            answareProcess = RadMessageBox.Show("Estas Apunto de Crear Notas de Credito de los SO_id seleccionados", "Aviso", MessageBoxButtons.YesNo)

            If answareProcess = DialogResult.No Then
                Return
            End If

            Try

                Dim plat_selected = 0
                Dim plat_id = 0


                For Each row_chk As DataGridViewRow In DataGridView1.Rows

                    If row_chk.Cells("chk").Value Then

                        IdcheckRows = True

                    End If
                Next

                If IdcheckRows Then
                Else
                    RadMessageBox.Show("No has selecionado ningun item, por favor vuele a intentarlo", "Items", MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                    Return

                End If

                For Each row As DataGridViewRow In DataGridView1.Rows

                    If row.Cells("chk").Value Then

                        If plat_selected = 0 Then

                            plat_id = row.Cells("customer_id").Value
                            plat_selected = plat_id

                            ' Only the first checked row's sale_order_id is kept here; it is the
                            ' one used for the earlier-document lookup below.
                            sale_order_id = row.Cells("sale_order_id").Value

                        Else

                            plat_selected = row.Cells("customer_id").Value
                            If plat_selected <> plat_id Then

                                RadMessageBox.Show("Los items selecionados no pertencen a una misma plataforma", "Pltaforma Items", MessageBoxButtons.OK, RadMessageIcon.Exclamation)

                                Return

                            End If
                        End If
                    End If

                Next

                Dim plat_id_swapped As String()

                plat_id_swapped = dt

                For Each plat_id_swap As String In plat_id_swapped

                    If plat_selected = plat_id_swap Then

                        permitido = True
                        Exit For

                    End If

                Next

                If permitido = False Then

                    RadMessageBox.Show("Los items selecionados no pertencen a las plataformas validas para facturacion", "plataformas validas", MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                    Return

                End If

                'Validar que tenga boleta antes de la nota de credito por mercadolibre para la cancelacion de boletas
                Dim cmd As New MySqlConnector.MySqlCommand

                ' The lookup covers only that first sale order. When _GetDataTable returns Nothing
                ' the branch stops with a message and no credit note is created for any row.
                cmd.CommandText = "select sale_order_id from Bsale_request where sale_order_id = '" & sale_order_id & "';"
                Dim resultCMD As DataTable = ModelMain._GetDataTable(cmd)

                If IsNothing(resultCMD) Then

                    MessageBox.Show("No hay un documento anterior para relacionar, no se puede crear NC")
                    Return
                End If

                '###############################################################################################
                WarehouseDeliveryOrderListLog.Dispose()

                Dim reference As String = ""
                ' The concept text marks each note as a cancellation for duplication and is sent
                ' unchanged for every checked row.
                Dim concepto As String = "cancelación de boleta por duplicidad"
                Dim bsale_request_type_id As Integer = 2


                For Index = 0 To DataGridView1.Rows.Count - 1

                    If DataGridView1.Rows(Index).Cells("chk").Value Then


                        Dim customer_name As String = DataGridView1.Rows(Index).Cells("customer_name").Value
                        Dim reference_order_number As String = DataGridView1.Rows(Index).Cells("reference_order_number").Value
                        Dim shipping_id_number As String = DataGridView1.Rows(Index).Cells("shipping_id_number").Value

                        ' Called with the same argument order as Nota_Credito_Parcial, and
                        ' reference is again read after the call for the log text.
                        Select Case Nota_Credito_Total(DataGridView1.Rows(Index).Cells("sale_order_id").Value,
                                                         reference_order_number,
                                                         customer_name,
                                                         DataGridView1.Rows(Index).Cells("customer_id").Value,
                                                         reference,
                                                         concepto,
                                                         bsale_request_type_id,
                                                         DataGridView1.Rows(Index).Cells("shipping_city").Value,
                                                         DataGridView1.Rows(Index).Cells("shipping_address1").Value)

                            Case True

                                Dim Rowitem As String() = {DataGridView1.Rows(Index).Cells("sale_order_id").Value, "OK", "Se Creo la Nota de Credito " & reference}
                                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(Rowitem)


                            Case Else
                                Dim Rowitem As String() = {DataGridView1.Rows(Index).Cells("sale_order_id").Value, "ERROR", "No se Creo la Nota de Credito /" & reference}
                                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(Rowitem)

                        End Select

                    End If

                Next

                WarehouseDeliveryOrderListLog.Show()

                _SearchWarehouseDeliveryOrderList()
                Return

            Catch ex As Exception

                RadMessageBox.Show(ex.Message, "Aviso", MessageBoxButtons.OK, RadMessageIcon.Error)

            End Try

        ElseIf Accion = "TimbrarRipley" Then

            ' Platform 113 only. The second question and the uniformity check match the other
            ' document branches before Facturar_All_Ripley is called per row.
            Dim answareProcess As New Integer
            answareProcess = RadMessageBox.Show("Estas Apunto de Timbrar  los SO_id seleccionados", "Aviso", MessageBoxButtons.YesNo)

            If answareProcess = DialogResult.No Then
                Return
            End If

            Dim plat_selected = 0
            Dim plat_id = 0

            'Ciclo para validar si los items selccionados son de una misma plataforma

            For Each row As DataGridViewRow In DataGridView1.Rows

                If row.Cells("chk").Value Then

                    If plat_selected = 0 Then


                        plat_id = row.Cells("customer_id").Value
                        plat_selected = plat_id
                    Else

                        plat_selected = row.Cells("customer_id").Value

                        If plat_selected <> plat_id Then

                            RadMessageBox.Show("Los items selecionados no pertencen a una misma plataforma", "Pltaforma Items", MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                            Return

                        End If

                    End If
                End If
            Next

            If plat_selected = 113 Then

                'Plataoforma Ripley, Paltaformas validas para facturacion
            Else
                RadMessageBox.Show("Los items selecionados no pertencen a las plataformas validas para facturacion", "plataformas validas", MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                Return
            End If

            '###############################################################################################
            ' RIPLEY

            WarehouseDeliveryOrderListLog.Dispose()
            Dim bsale_doc_type_id As String = ""
            ' The status starts at 22, and the log line below always uses the 'Boleta' wording on
            ' success, whatever the call leaves in bsale_request_status_id.
            Dim bsale_request_status_id As Integer = 22

            For Index = 0 To DataGridView1.Rows.Count - 1
                If DataGridView1.Rows(Index).Cells("chk").Value Then
                    ' The result is stored in timbrado and one log line is built with If
                    ' expressions instead of a Select Case: True gives OK with 'Se solicito Boleta
                    ' ', False gives ERROR with 'No se tinbro ', each followed by
                    ' bsale_doc_type_id.
                    Dim timbrado As Boolean = Facturar_All_Ripley(DataGridView1.Rows(Index).Cells("sale_order_id").Value, DataGridView1.Rows(Index).Cells("shipping_id_number").Value,
                                                                  DataGridView1.Rows(Index).Cells("reference_order_number").Value, DataGridView1.Rows(Index).Cells("quantity").Value,
                                                                  DataGridView1.Rows(Index).Cells("seller_sku").Value, DataGridView1.Rows(Index).Cells("customer_name").Value,
                                                                  bsale_doc_type_id, bsale_request_status_id)
                    Dim Rowitem As String() = {DataGridView1.Rows(Index).Cells("sale_order_id").Value, If(timbrado, "OK", "ERROR"), If(timbrado, "Se solicito Boleta ", "No se tinbro ") & bsale_doc_type_id}
                    WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(Rowitem)
                End If
            Next

            WarehouseDeliveryOrderListLog.ShowDialog()

            _SearchWarehouseDeliveryOrderList()
            Return

        ElseIf Accion = "TimbrarLinio" Then

            ' Platform 23 only. Unlike the similar branches, an empty selection gets its own
            ' message through IdcheckRowsLinio before the platform test.
            Dim answareProcess As New Integer
            answareProcess = RadMessageBox.Show("Estas Apunto de Timbrar  los SO_id seleccionados", "Aviso", MessageBoxButtons.YesNo)
            If answareProcess = DialogResult.No Then
                Return
            End If

            Dim plat_selected = 0
            Dim plat_id = 0
            Dim IdcheckRowsLinio As Boolean = False

            'Ciclo para validar si los items selccionados son de una misma plataforma

            For Each row As DataGridViewRow In DataGridView1.Rows

                If row.Cells("chk").Value Then

                    If plat_selected = 0 Then


                        plat_id = row.Cells("customer_id").Value
                        plat_selected = plat_id
                        IdcheckRowsLinio = True

                    Else

                        plat_selected = row.Cells("customer_id").Value

                        If plat_selected <> plat_id Then

                            RadMessageBox.Show("Los items selecionados no pertencen a una misma plataforma", "Pltaforma Items", MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                            Return

                        End If

                    End If
                End If
            Next

            ' IdcheckRowsLinio is set only on the first checked row, so it is False exactly when
            ' no row is checked.
            If IdcheckRowsLinio = False Then
                RadMessageBox.Show("Non has selecionado ningun Item", "Sin selecion", MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                Return
            End If

            If plat_selected = 23 Then

                '###############################################################################################
                ' Linio - 23

            Else
                RadMessageBox.Show("Los items selecionados no pertencen a las plataformas validas para facturacion", "plataformas validas", MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                Return
            End If

            Dim bsale_doc_type_id As String = ""
            Dim bsale_request_status_id As Integer = 2   'estatus inicial

            ' Here the log is not disposed; its rows are cleared before the loop instead, which
            ' also gives an empty grid for this run.
            WarehouseDeliveryOrderListLog.DataGridView1.Rows.Clear()

            For Index = 0 To DataGridView1.Rows.Count - 1

                If DataGridView1.Rows(Index).Cells("chk").Value Then

                    Dim customer_name As String = DataGridView1.Rows(Index).Cells("customer_name").Value
                    Dim reference_order_number As String = DataGridView1.Rows(Index).Cells("reference_order_number").Value
                    Dim shipping_id_number As String = DataGridView1.Rows(Index).Cells("shipping_id_number").Value

                    ' Facturar_Linio receives linio_order_number in addition to the fields sent
                    ' for the other platform, and the two shared status values are read back after
                    ' each call.
                    Select Case Facturar_Linio(DataGridView1.Rows(Index).Cells("sale_order_id").Value,
                                                    DataGridView1.Rows(Index).Cells("shipping_id_number").Value,
                                                    DataGridView1.Rows(Index).Cells("reference_order_number").Value,
                                                    DataGridView1.Rows(Index).Cells("quantity").Value,
                                                    DataGridView1.Rows(Index).Cells("seller_sku").Value,
                                                    DataGridView1.Rows(Index).Cells("customer_name").Value,
                                                    DataGridView1.Rows(Index).Cells("linio_order_number").Value, bsale_doc_type_id, bsale_request_status_id)

                        Case True

                            If bsale_request_status_id = 22 Then

                                Dim Rowitem As String() = {DataGridView1.Rows(Index).Cells("sale_order_id").Value, "OK", "Se solicito Boleta " & bsale_doc_type_id}
                                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(Rowitem)

                            Else

                                Dim Rowitem As String() = {DataGridView1.Rows(Index).Cells("sale_order_id").Value, "OK", "Se solicito factura " & bsale_doc_type_id}
                                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(Rowitem)

                            End If

                        Case Else
                            Dim Rowitem As String() = {DataGridView1.Rows(Index).Cells("sale_order_id").Value, "Error", "No se tinbro " & bsale_doc_type_id}
                            WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(Rowitem)

                    End Select

                End If

            Next

            WarehouseDeliveryOrderListLog.ShowDialog()

            _SearchWarehouseDeliveryOrderList()
            Return

        ElseIf Accion = "Facturar Pedido /carrito" Then


            ' Consolidated invoice: after customer data is entered in ClienteDatosBsale, every
            ' checked row with positive quantity and price becomes one Detail line, and a single
            ' call to Facturar_ML_Carrito bills them together under the list of distinct sale
            ' order ids.
            Dim Result = RadMessageBox.Show("¿Desea crear una factura consolidada con estas líneas?", "Factura Cliente", MessageBoxButtons.YesNo, RadMessageIcon.Question)
            If Result = DialogResult.No Then
                Return
            End If

            Try

                WarehouseDeliveryOrderListLog.Dispose()

                ' alta_cliente_res is cleared and the dialog disposed first, so a fresh, empty
                ' customer form opens and a True left from an earlier dialog cannot let this
                ' branch continue; only a value set during this dialog does.
                alta_cliente_res = False
                ClienteDatosBsale.Dispose()
                ClienteDatosBsale.ShowDialog()
                If alta_cliente_res Then


                    Dim listaLineas As New List(Of Boletinar.model.Detail)
                    Dim saleOrderIdPadre As String = ""
                    Dim orders As New List(Of String)


                    Dim refOddins As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

                    ' ===========================
                    '   Recorrido y armado de líneas
                    '   (Excluye encabezados y filas sin "chk")
                    ' ===========================
                    For Each row As DataGridViewRow In DataGridView1.Rows
                        ' Skips the grid's placeholder new row. chk is read defensively here, with
                        ' Nothing or DBNull treated as unchecked, before CBool converts the value.
                        If row.IsNewRow Then Continue For

                        Dim isChecked As Boolean = False
                        If row.Cells("chk").Value IsNot Nothing AndAlso Not IsDBNull(row.Cells("chk").Value) Then
                            isChecked = CBool(row.Cells("chk").Value)
                        End If
                        If Not isChecked Then Continue For

                        ' ToDecimalSafe and ToIntSafe are called with a default of 0, and any line
                        ' whose quantity or price is zero or less is dropped without a notice.
                        Dim unitPriceTaxIncUi As Decimal = ToDecimalSafe(row.Cells("unit_price_tax_inc").Value, 0D)
                        Dim quantityUI As Integer = ToIntSafe(row.Cells("quantity").Value, 0)

                        If quantityUI <= 0 OrElse unitPriceTaxIncUi <= 0D Then
                            Continue For
                        End If

                        ' Takes the tax-included price down to a net price by dividing by 1.19 and
                        ' rounding half away from zero to two decimals: 1190 gives 1000.00, 1000
                        ' gives 840.34 and 999 gives 839.50.
                        Dim unitNet As Decimal = Decimal.Round(unitPriceTaxIncUi / 1.19D, 2, MidpointRounding.AwayFromZero)

                        Dim d As New Boletinar.model.Detail

                        d.NetUnitValue = unitNet
                        d.Quantity = quantityUI
                        d.TaxId = "[1]"
                        ' The comment ties each line to its source row as reference, sale order
                        ' and product joined by '_', for example "A1_55_Lamp".
                        d.Comment = SafeStr(row.Cells("reference_order_number").Value) & "_" & SafeStr(row.Cells("sale_order_id").Value) & "_" & SafeStr(row.Cells("product_name").Value)
                        d.Discount = 0


                        listaLineas.Add(d)

                        ' Acumular referencias y órdenes
                        Dim refOdd As String = SafeStr(row.Cells("reference_order_number").Value)
                        ' References are gathered in a case-insensitive set, so "a1" after "A1" is
                        ' not added again. Order ids go into a list kept in first-seen order, and
                        ' the first one becomes saleOrderIdPadre.
                        If refOdd <> "" Then
                            refOddins.Add(refOdd)
                        End If

                        Dim soId As String = SafeStr(row.Cells("sale_order_id").Value)
                        If soId <> "" AndAlso Not orders.Contains(soId) Then
                            orders.Add(soId)
                            If saleOrderIdPadre = "" Then saleOrderIdPadre = soId
                        End If



                    Next

                    ' Both guards end the branch before the service call, when every checked row
                    ' was skipped or none had a sale order id.
                    If listaLineas.Count = 0 Then
                        RadMessageBox.Show("No hay líneas seleccionadas para facturar.", "Aviso", MessageBoxButtons.OK, RadMessageIcon.Info)
                        Return
                    End If

                    If orders.Count = 0 Then
                        RadMessageBox.Show("No se encontraron Sale Order IDs en las filas seleccionadas.", "Aviso", MessageBoxButtons.OK, RadMessageIcon.Info)
                        Return
                    End If

                    ' The distinct references are joined with " | ": rows referencing A1, a1 and
                    ' B2 give "A1 | B2".
                    Dim refOddResultString As String = String.Join(" | ", refOddins)
                    If listaLineas.Count > 0 AndAlso refOddResultString <> "" Then
                        listaLineas(0).Comment = listaLineas(0).Comment
                    End If

                    Dim formaPagoCode As Integer = 0 'valor predeterminado
                    Dim formaPagoText As String = If(ClienteDatosBsale.CmbFormaPago.Text, "")
                    ' The payment code is the first run of digits anywhere in the combo text, so
                    ' "Pago 13" gives 13; text without digits keeps the default 0.
                    Dim matchNum = System.Text.RegularExpressions.Regex.Match(formaPagoText, "\d+")
                    If matchNum.Success Then
                        Integer.TryParse(matchNum.Value, formaPagoCode)
                    End If

                    Dim bsale_request_id As String = ""
                    ' Document type "5" is fixed for this branch. bsale_request_id starts empty
                    ' and the log message appends whatever it holds after the call.
                    Dim bsale_doc_type_id As String = "5"
                    Dim success As Boolean = ModelBsale_Fact.Facturar_ML_Carrito(
                                                                            orders,
                                                                            listaLineas,
                                                                            If(refOddResultString <> "", refOddResultString, ""),
                                                                            ClienteDatosBsale.TexName.Text & " " & ClienteDatosBsale.TexApellido.Text,
                                                                            ClienteDatosBsale.TexComuna.Text,
                                                                            ClienteDatosBsale.TexCiudad.Text,
                                                                            ClienteDatosBsale.TexAddress.Text,
                                                                            ClienteDatosBsale.TexName.Text,
                                                                            ClienteDatosBsale.TexGiro.Text,
                                                                            ClienteDatosBsale.TexRazonSocial.Text,
                                                                            ClienteDatosBsale.TexRut.Text,
                                                                            ClienteDatosBsale.TexMail.Text,
                                                                            formaPagoCode,
                                                                            bsale_request_id,
                                                                            bsale_doc_type_id
                                                                        )


                    ' Determinar estado según el resultado de la función
                    Dim bsale_request_status_id As String = If(success, "OK", "ERROR")
                    Dim customer_name As String = If(success, "Factura consolidada creada exitosamente: " & bsale_request_id, "Error al crear factura: " & bsale_request_id)

                    ' One log line stands for the whole consolidated invoice, keyed by the first
                    ' sale order id.
                    Dim Rowitem As String() = {If(saleOrderIdPadre <> "", saleOrderIdPadre, String.Join(",", orders)), bsale_request_status_id, customer_name}
                    WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(Rowitem)

                    WarehouseDeliveryOrderListLog.Show()

                    _SearchWarehouseDeliveryOrderList()
                    Return

                Else

                    ' Reached when the customer dialog closed without setting alta_cliente_res;
                    ' nothing is sent.
                    RadMessageBox.Show("No hay líneas seleccionadas para facturar.", "Aviso", MessageBoxButtons.OK, RadMessageIcon.Info)
                    Return

                End If

            Catch ex As Exception

                RadMessageBox.Show(ex.Message, "Aviso", MessageBoxButtons.OK, RadMessageIcon.Error)

            End Try


        ElseIf Accion = "Facturar Pedido" Then


            Dim Result = RadMessageBox.Show("¿Desea crear una factura consolidada con estas lineas?", "Factura Cliente", MessageBoxButtons.YesNo, RadMessageIcon.Question)
            If Result = DialogResult.No Then
                Return
            End If

            Try

                WarehouseDeliveryOrderListLog.Dispose()

                alta_cliente_res = False
                ClienteDatosBsale.Dispose()
                ClienteDatosBsale.ShowDialog()
                If alta_cliente_res Then


                    ' Sends the first checked row to Facturar_ML_FACTURA with type "5" and the
                    ' customer data from the dialog, then leaves through Exit For, so later
                    ' checked rows are not invoiced by this loop.
                    For Index = 0 To DataGridView1.Rows.Count - 1

                        If DataGridView1.Rows(Index).Cells("chk").Value Then

                            ' Val reads the number that starts the payment text: "  1-CONTADO" gives 1
                            ' and "13-MERCADO PAGO" gives 13.
                            Select Case ModelBsale_Fact.Facturar_ML_FACTURA(
                                                                        DataGridView1.Rows(Index).Cells("sale_order_id").Value,
                                                                        DataGridView1.Rows(Index).Cells("unit_price_tax_inc").Value,
                                                                        DataGridView1.Rows(Index).Cells("quantity").Value,
                                                                        DataGridView1.Rows(Index).Cells("seller_sku").Value,
                                                                        DataGridView1.Rows(Index).Cells("product_name").Value,
                                                                        DataGridView1.Rows(Index).Cells("reference_order_number").Value,
                                                                        ClienteDatosBsale.TexName.Text & " " & ClienteDatosBsale.TexApellido.Text,
                                                                        ClienteDatosBsale.TexComuna.Text,
                                                                        ClienteDatosBsale.TexCiudad.Text,
                                                                        ClienteDatosBsale.TexAddress.Text,
                                                                        DataGridView1.Rows(Index).Cells("customer_name").Value,
                                                                        ClienteDatosBsale.TexComentario.Text,
                                                                        "5",
                                                                        ClienteDatosBsale.TexGiro.Text,
                                                                        ClienteDatosBsale.TexRazonSocial.Text,
                                                                        ClienteDatosBsale.TexRut.Text,
                                                                        ClienteDatosBsale.TexMail.Text,
                                                                        Val(ClienteDatosBsale.CmbFormaPago.Text)
                                                                       )


                                Case True

                                    Dim Rowitem As String() = {DataGridView1.Rows(Index).Cells("sale_order_id").Value, "OK", "Factura creada exitosamente"}
                                    WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(Rowitem)

                                Case Else
                                    Dim Rowitem As String() = {DataGridView1.Rows(Index).Cells("sale_order_id").Value, "ERROR", "Error al crear la Factura"}
                                    WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(Rowitem)

                            End Select
                            Exit For

                        End If

                    Next

                    ' Validar que tenga boleta antes de la nota de credito por mercadolibre para la cancelacion de boletas
                    Dim cmd As New MySqlConnector.MySqlCommand

                    ' The lookup result decides what follows: Nothing shows the log and reloads
                    ' the list; any table runs Nota_Credito_Total over every checked row with the
                    ' duplication concept before the log is shown.
                    cmd.CommandText = "select sale_order_id from Bsale_request where sale_order_id = '" & sale_order_id & "';"
                    Dim resultCMD As DataTable = ModelMain._GetDataTable(cmd)

                    If IsNothing(resultCMD) Then


                        WarehouseDeliveryOrderListLog.Show()
                        _SearchWarehouseDeliveryOrderList()
                    Else
                        Dim reference As String = ""
                        Dim concepto As String = "cancelación de boleta por duplicidad"
                        Dim bsale_request_type_id As Integer = 2


                        For Index = 0 To DataGridView1.Rows.Count - 1

                            If DataGridView1.Rows(Index).Cells("chk").Value Then


                                Dim customer_name As String = DataGridView1.Rows(Index).Cells("customer_name").Value
                                Dim reference_order_number As String = DataGridView1.Rows(Index).Cells("reference_order_number").Value
                                Dim shipping_id_number As String = DataGridView1.Rows(Index).Cells("shipping_id_number").Value

                                Select Case Nota_Credito_Total(DataGridView1.Rows(Index).Cells("sale_order_id").Value,
                                                                 reference_order_number,
                                                                 customer_name,
                                                                 DataGridView1.Rows(Index).Cells("customer_id").Value,
                                                                 reference,
                                                                 concepto,
                                                                 bsale_request_type_id,
                                                                 DataGridView1.Rows(Index).Cells("shipping_city").Value,
                                                                 DataGridView1.Rows(Index).Cells("shipping_address1").Value)

                                    Case True

                                        Dim Rowitem As String() = {DataGridView1.Rows(Index).Cells("sale_order_id").Value, "OK", "Se Creo la Nota de Credito " & reference}
                                        WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(Rowitem)


                                    Case Else
                                        Dim Rowitem As String() = {DataGridView1.Rows(Index).Cells("sale_order_id").Value, "ERROR", "No se Creo la Nota de Credito /" & reference}
                                        WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(Rowitem)

                                End Select

                            End If

                        Next
                        ' Show is non-blocking, so the reload below happens while the log is still
                        ' open.
                        WarehouseDeliveryOrderListLog.Show()

                        _SearchWarehouseDeliveryOrderList()
                        Return

                    End If

                End If

            Catch ex As Exception

                RadMessageBox.Show(ex.Message, "Aviso", MessageBoxButtons.OK, RadMessageIcon.Error)

            End Try

        ElseIf Accion = "Boletear Pedido/Con Datos/Carrito" Then

            ' Consolidated receipt for the checked rows, using the customer data entered in the
            ' dialog; this branch makes no platform check.
            Dim Result = RadMessageBox.Show("¿Desea crear una boleta consolidada con estas líneas?", "Boleta Cliente", MessageBoxButtons.YesNo, RadMessageIcon.Question)
            If Result = DialogResult.No Then
                Return
            End If

            ' ===============================================================================================
            ' Mercadolibre 
            ' ===============================================================================================

            Try

                WarehouseDeliveryOrderListLog.Dispose()

                alta_cliente_res = False
                ClienteDatosBsale.Dispose()
                ClienteDatosBsale.ShowDialog()
                If alta_cliente_res Then

                    ' Consolidar items seleccionados en una sola boleta
                    Dim itemsParaConsolidar As New List(Of FacturaDetalle)

                    ' Recorrer todas las filas para encontrar las seleccionadas
                    For Index = 0 To DataGridView1.Rows.Count - 1
                        If DataGridView1.Rows(Index).Cells("chk").Value Then

                            ' Each checked row becomes a FacturaDetalle. ToString and the Convert
                            ' calls read the cells directly, so an empty or null cell raises an
                            ' exception that the Catch below reports.
                            Dim itemConsolidado As New FacturaDetalle With {
                                .SaleOrderId = DataGridView1.Rows(Index).Cells("sale_order_id").Value.ToString(),
                                .UnitPriceTaxInc = Convert.ToDouble(DataGridView1.Rows(Index).Cells("unit_price_tax_inc").Value),
                                .Quantity = Convert.ToInt32(DataGridView1.Rows(Index).Cells("quantity").Value),
                                .SellerSku = DataGridView1.Rows(Index).Cells("seller_sku").Value.ToString(),
                                .ProductName = DataGridView1.Rows(Index).Cells("product_name").Value.ToString(),
                                .ReferenceOrderNumber = DataGridView1.Rows(Index).Cells("reference_order_number").Value.ToString()
                            }

                            itemsParaConsolidar.Add(itemConsolidado)

                        End If
                    Next

                    ' Validar que hay items seleccionados
                    If itemsParaConsolidar.Count > 0 Then

                        ' Llamar a la función de consolidación
                        Dim bsale_request_id As String = ""
                        Dim bsale_request_resultD As New Integer

                        ' One call covers all items. The argument after TexGiro is a single space,
                        ' and bsale_request_id is read afterwards for the error text.
                        Dim resultadoConsolidado As Boolean = ModelBsale_Fact.Boletear_ML_Consolidado(
                            itemsParaConsolidar,
                            ClienteDatosBsale.TexName.Text & " " & ClienteDatosBsale.TexApellido.Text,
                            ClienteDatosBsale.TexComuna.Text,
                            ClienteDatosBsale.TexCiudad.Text,
                            ClienteDatosBsale.TexAddress.Text,
                            ClienteDatosBsale.TexComentario.Text,
                            ClienteDatosBsale.TexGiro.Text,
                            " ",
                            ClienteDatosBsale.TexRut.Text,
                            ClienteDatosBsale.TexMail.Text,
                            bsale_request_id,
                            bsale_request_resultD
                        )

                        ' The single result is copied to every item, so the log shows either all
                        ' OK or all ERROR for the run.
                        If resultadoConsolidado Then
                            ' Éxito: mostrar mensaje para cada item
                            For Each item In itemsParaConsolidar
                                Dim Rowitem As String() = {item.SaleOrderId, "OK", "Boleta consolidada creada exitosamente"}
                                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(Rowitem)
                            Next
                        Else
                            ' Error: mostrar mensaje de error
                            For Each item In itemsParaConsolidar
                                Dim Rowitem As String() = {item.SaleOrderId, "ERROR", "Error al crear boleta consolidada: " & bsale_request_id}
                                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(Rowitem)

                            Next
                        End If

                        WarehouseDeliveryOrderListLog.Show()
                        _SearchWarehouseDeliveryOrderList()
                        Return

                    Else
                        ' No hay items seleccionados
                        RadMessageBox.Show("No hay líneas seleccionadas para consolidar.", "Aviso", MessageBoxButtons.OK, RadMessageIcon.Info)
                        Return
                    End If

                End If

            Catch ex As Exception
                RadMessageBox.Show(ex.Message, "Aviso", MessageBoxButtons.OK, RadMessageIcon.Error)

            End Try


        ElseIf Accion = "Boletear Pedido/Con Datos" Then


            Dim Result = RadMessageBox.Show("¿Desea crear una boleta consolidada con estas lineas?", "Boleta Cliente", MessageBoxButtons.YesNo, RadMessageIcon.Question)

            ' ===============================================================================================
            ' Mercadolibre 
            ' ===============================================================================================

            If Result = DialogResult.No Then
                Return
            End If

            Try

                WarehouseDeliveryOrderListLog.Dispose()

                alta_cliente_res = False
                ClienteDatosBsale.Dispose()
                ClienteDatosBsale.ShowDialog()
                ' When the dialog does not set alta_cliente_res, this branch ends without any
                ' message.
                If alta_cliente_res Then


                    ' Sends the first checked row to Facturar_ML_FACTURA with type "22" and a
                    ' blank argument in the razón social position, then leaves through Exit For.
                    For Index = 0 To DataGridView1.Rows.Count - 1

                        If DataGridView1.Rows(Index).Cells("chk").Value Then

                            Select Case Facturar_ML_FACTURA(DataGridView1.Rows(Index).Cells("sale_order_id").Value,
                                                                DataGridView1.Rows(Index).Cells("unit_price_tax_inc").Value,
                                                                DataGridView1.Rows(Index).Cells("quantity").Value,
                                                                DataGridView1.Rows(Index).Cells("seller_sku").Value,
                                                                DataGridView1.Rows(Index).Cells("product_name").Value,
                                                                DataGridView1.Rows(Index).Cells("reference_order_number").Value,
                                                                ClienteDatosBsale.TexName.Text & " " & ClienteDatosBsale.TexApellido.Text,
                                                                ClienteDatosBsale.TexComuna.Text,
                                                                ClienteDatosBsale.TexCiudad.Text,
                                                                ClienteDatosBsale.TexAddress.Text,
                                                                DataGridView1.Rows(Index).Cells("customer_name").Value,
                                                                ClienteDatosBsale.TexComentario.Text,
                                                                "22",
                                                                ClienteDatosBsale.TexGiro.Text,
                                                                " ",
                                                                ClienteDatosBsale.TexRut.Text,
                                                                ClienteDatosBsale.TexMail.Text,
                                                                Val(ClienteDatosBsale.CmbFormaPago.Text))


                                Case True

                                    Dim Rowitem As String() = {DataGridView1.Rows(Index).Cells("sale_order_id").Value, "OK", "Boleta creada exitosamente"}
                                    WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(Rowitem)

                                Case Else
                                    Dim Rowitem As String() = {DataGridView1.Rows(Index).Cells("sale_order_id").Value, "ERROR", "Error al crear la Boleta"}
                                    WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(Rowitem)

                            End Select
                            Exit For
                        End If
                    Next

                    WarehouseDeliveryOrderListLog.Show()

                    _SearchWarehouseDeliveryOrderList()
                    Return

                End If

            Catch ex As Exception
                RadMessageBox.Show(ex.Message, "Aviso", MessageBoxButtons.OK, RadMessageIcon.Error)

            End Try

        ElseIf Accion = "Boletear Pedido/Aut./Carrito" Then

            ' Same consolidated receipt as the 'Con Datos/Carrito' branch, but first every checked
            ' row must share one customer_id, and that id must be 112 or 27.
            Dim Result = RadMessageBox.Show("¿Desea crear una boleta consolidada con estas líneas?", "Boleta Cliente", MessageBoxButtons.YesNo, RadMessageIcon.Question)

            ' ===============================================================================================
            ' Mercadolibre 
            ' ===============================================================================================

            If Result = DialogResult.No Then
                Return
            End If

            Try
                Dim idClienteConsolidar As New List(Of String)
                Dim ID_plat As String

                Dim idPlataforma_chk As Integer = 0
                Dim idPlataforma_ant As Integer = 0
                For Each row_chk As DataGridViewRow In DataGridView1.Rows

                    If row_chk.Cells("chk").Value Then
                        idClienteConsolidar.Add(row_chk.Cells("customer_id").Value)

                        ID_plat = ID_plat & row_chk.Cells("customer_id").Value & ","

                        idPlataforma_chk = row_chk.Cells("customer_id").Value

                        ' The check runs inline: idPlataforma_ant is 0 only before the first
                        ' checked row, so ids 27, 27, 112 stop at the third row. Each row is also
                        ' tested against the two allowed ids, so a single row on 23 stops at once.
                        If idPlataforma_ant <> 0 AndAlso idPlataforma_chk <> idPlataforma_ant Then
                            RadMessageBox.Show("Los items selecionados no pertencen a una misma plataforma", "Pltaforma Items", MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                            Return
                        End If
                        idPlataforma_ant = idPlataforma_chk

                        If idPlataforma_chk <> 112 And idPlataforma_chk <> 27 Then

                            RadMessageBox.Show("Los items selecionados no pertencen a las plataformas validas para facturacion", "plataformas validas", MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                            Return

                        End If

                    End If
                Next

                ' Disposing the log before the customer dialog means the grid filled after the
                ' service call starts empty.
                WarehouseDeliveryOrderListLog.Dispose()

                WarehouseDeliveryOrderListLog.Dispose()

                alta_cliente_res = False
                ClienteDatosBsale.Dispose()
                ClienteDatosBsale.ShowDialog()
                If alta_cliente_res Then

                    Dim itemsParaConsolidar As New List(Of FacturaDetalle)

                    ' Recorrer todas las filas para encontrar las seleccionadas
                    For Index = 0 To DataGridView1.Rows.Count - 1
                        If DataGridView1.Rows(Index).Cells("chk").Value Then

                            Dim itemConsolidado As New FacturaDetalle With {
                                .SaleOrderId = DataGridView1.Rows(Index).Cells("sale_order_id").Value.ToString(),
                                .UnitPriceTaxInc = Convert.ToDouble(DataGridView1.Rows(Index).Cells("unit_price_tax_inc").Value),
                                .Quantity = Convert.ToInt32(DataGridView1.Rows(Index).Cells("quantity").Value),
                                .SellerSku = DataGridView1.Rows(Index).Cells("seller_sku").Value.ToString(),
                                .ProductName = DataGridView1.Rows(Index).Cells("product_name").Value.ToString(),
                                .ReferenceOrderNumber = DataGridView1.Rows(Index).Cells("reference_order_number").Value.ToString()
                            }

                            itemsParaConsolidar.Add(itemConsolidado)

                        End If
                    Next

                    ' Validar que hay items seleccionados
                    If itemsParaConsolidar.Count > 0 Then

                        ' Llamar a la función de consolidación
                        Dim bsale_request_id As String = ""
                        Dim bsale_request_resultD As New Integer

                        Dim resultadoConsolidado As Boolean = ModelBsale_Fact.Boletear_ML_Consolidado(
                            itemsParaConsolidar,
                            ClienteDatosBsale.TexName.Text & " " & ClienteDatosBsale.TexApellido.Text,
                            ClienteDatosBsale.TexComuna.Text,
                            ClienteDatosBsale.TexCiudad.Text,
                            ClienteDatosBsale.TexAddress.Text,
                            ClienteDatosBsale.TexComentario.Text,
                            ClienteDatosBsale.TexGiro.Text,
                            " ",
                            ClienteDatosBsale.TexRut.Text,
                            ClienteDatosBsale.TexMail.Text,
                            bsale_request_id,
                            bsale_request_resultD
                        )

                        If resultadoConsolidado Then
                            ' Éxito: mostrar mensaje para cada item
                            For Each item In itemsParaConsolidar
                                Dim Rowitem As String() = {item.SaleOrderId, "OK", "Boleta consolidada creada exitosamente"}
                                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(Rowitem)
                            Next
                        Else
                            ' Error: mostrar mensaje de error
                            For Each item In itemsParaConsolidar
                                Dim Rowitem As String() = {item.SaleOrderId, "ERROR", "Error al crear boleta consolidada: " & bsale_request_id}
                                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(Rowitem)

                            Next
                        End If

                        WarehouseDeliveryOrderListLog.Show()
                        _SearchWarehouseDeliveryOrderList()
                        Return

                    Else
                        ' No hay items seleccionados
                        RadMessageBox.Show("No hay líneas seleccionadas para consolidar.", "Aviso", MessageBoxButtons.OK, RadMessageIcon.Info)
                        Return
                    End If

                End If

            Catch ex As Exception
                RadMessageBox.Show(ex.Message, "Aviso", MessageBoxButtons.OK, RadMessageIcon.Error)

            End Try

        ElseIf Accion = "DESCARGAR PDF" Then
            ' PDF export needs only this confirmation. MainPDF does the work; an exception it
            ' raises is reported with its message, and the outer Try discards anything raised
            ' while showing that report.
            Dim resul_Pdf = RadMessageBox.Show("¿Desea Exportar PDF?", "", MessageBoxButtons.YesNo, RadMessageIcon.Question)
            If resul_Pdf = DialogResult.No Then
                Return
            End If

            Dim tipoCombustible As String = ""
            Try
                Try

                    MainPDF()

                Catch ex As Exception
                    RadMessageBox.Show("Ocurrió un error al descargar pdf" & ex.Message, "Error", MessageBoxButtons.OK, RadMessageIcon.Error)
                End Try
            Catch ex As Exception
            End Try
        End If

    End Sub

End Class
