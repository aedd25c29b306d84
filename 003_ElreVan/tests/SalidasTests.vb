Imports System.IO
Imports System.Windows.Forms

' Almacen > Salidas > Salidas (WarehouseDeliveryOrderList) as the menu opens it, against the orders seeded for it
' (12000-12999, found by their channel order numbers).
Public Class SalidasTests

    ''' <summary>
    ''' Signs in with the user name as the password. Disposing both the list and its log window
    ''' gives each test a new list and an empty log before the menu opens them.
    ''' </summary>
    Friend Shared Function Open(Optional user As String = "admin") As WarehouseDeliveryOrderList
        Ui.SignIn(user, user)
        ElreVan.My.MyProject.Forms.WarehouseDeliveryOrderList.Dispose()
        ElreVan.My.MyProject.Forms.WarehouseDeliveryOrderListLog.Dispose()
        Ui.Main.SalidasSalidasMenuItem.PerformClick()
        Return ElreVan.My.MyProject.Forms.WarehouseDeliveryOrderList
    End Function

    Private Shared Function Search(list As WarehouseDeliveryOrderList, references As String) As List(Of String)
        list.SearchTxt.Text = references
        Return Ui.WithDialogs(Sub() list.Button3.PerformClick())
    End Function

    Private Shared Function Ids(list As WarehouseDeliveryOrderList) As List(Of Integer)
        ' Ids are sorted ascending, so assertions don't depend on the grid's row order.
        Return list.DataGridView1.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CInt(r.Cells("sale_order_id").Value)).OrderBy(Function(i) i).ToList()
    End Function

    ''' <summary>
    ''' Searches the orders, ticks them (Todos, or the rows tick chooses) and applies action: Yes to every question,
    ''' each other window handed to answer. Returns the windows' texts.
    ''' </summary>
    Friend Shared Function Apply(list As WarehouseDeliveryOrderList, references As String, action As String,
                                  Optional answer As Action(Of Form) = Nothing, Optional tick As Func(Of DataGridViewRow, Boolean) = Nothing) As List(Of String)
        ' The search runs first, so ticking and the action act only on the rows it found.
        Search(list, references)
        If tick Is Nothing Then
            GridUi.ClickLink(list.LinkSelectAll)
        Else
            ' Every row's tick is set to the callback's result, true or false, so rows not chosen
            ' are left unticked.
            For Each row As DataGridViewRow In list.DataGridView1.Rows
                row.Cells("chk").Value = tick(row)
            Next
        End If
        ' The action is chosen by SelectedValue (its name), not by item text as in the sales log.
        list.ActionMerchantCB.SelectedValue = action
        Return Ui.WithDialogs(Sub() list.Button2.PerformClick(),
                              Sub(f)
                                  ' Any window with a Yes button is answered Yes before answer
                                  ' sees it, so answer only handles windows without one.
                                  If f.Controls.OfType(Of Button)().Any(Function(b) b.Text.Replace("&", "") = "Yes") Then
                                      Ui.Click(f, "Yes")
                                  ElseIf answer IsNot Nothing Then
                                      answer(f)
                                  End If
                              End Sub)
    End Function

    ''' <summary>
    ''' Opens a new list as admin for each call.
    ''' </summary>
    Friend Shared Function Apply(references As String, action As String, Optional answer As Action(Of Form) = Nothing) As List(Of String)
        Return Apply(Open(), references, action, answer)
    End Function

    Friend Shared Function Status(saleOrderDetailId As Integer) As Integer
        ' Looks up by sale_order_detail_id, so callers pass detail ids.
        Return CInt(Ui.Scalar("SELECT sale_order_status_id FROM sale_order_detail WHERE sale_order_detail_id = @p0", saleOrderDetailId))
    End Function

    Friend Shared Function Stock(productId As Integer, locationId As Integer) As Integer
        Return CInt(Ui.Scalar("SELECT quantity FROM product_location WHERE product_id = @p0 AND location_id = @p1", productId, locationId))
    End Function

    <Fact>
    Public Sub LoadListsTheActionsAndEnterSearchesWithTheColoursAsWritten()
        Dim list = Open()
        Assert.Equal({"-------", "Garantia", "Surtido", "Asignar ==> EBOX SPA", "DescargarGuia", "CrearOC", "Cancelar", "ActualizaEstatusMkp",
                      "SepararCarrito", "EstatusPaqueteria", "Enviar mensaje ML", "Proceso de Devolucion", "Pendiente", "Entregado",
                      "Embarcado", "Separado cancelled", "SyncZoho"},
                     DirectCast(list.ActionMerchantCB.DataSource, DataTable).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("action_name"))))
        Assert.Equal("--Todos--", list.OrderTypeCB.Text)

        list.SearchTxt.Text = "S12-CANCELKIT,OC-12003,S12-OC"
        ' Raises the text box's protected OnKeyPress through reflection with the Enter character,
        ' so the search runs the way pressing Enter does, not through the button.
        Ui.WithDialogs(Sub() GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                           Invoke(list.SearchTxt, {New KeyPressEventArgs(ChrW(Keys.Enter))}))
        ' The three references give orders 12003, 12009 and 12012.
        Assert.Equal({12003, 12009, 12012}, Ids(list))
        Assert.Equal("Resultado: 3 registros", list.GroupBox2.Text)

        Dim grid = list.DataGridView1
        Dim order = grid.Rows(GridUi.RowOf(grid, "sale_order_id", 12009))
        Dim kit = grid.Rows(GridUi.RowOf(grid, "sale_order_id", 12012))
        ' Reading FormattedValue raises the grid's cell formatting for those rows, so any styling
        ' done there has run before the colours are read.
        Dim formatted = order.Cells(1).FormattedValue.ToString() & kit.Cells(1).FormattedValue.ToString()
        Assert.Equal(Drawing.Color.IndianRed, order.Cells("sale_order_id").Style.BackColor)
        Assert.Equal(Drawing.Color.BlueViolet, order.Cells("quantity").Style.BackColor)
        Assert.Equal(Drawing.Color.Beige, kit.Cells("seller_sku").Style.BackColor)
        Assert.Equal(Drawing.Color.White, order.Cells("seller_sku").Style.BackColor)

        ' A reference with no order returns the "Sin resultados" message.
        Assert.Contains(Search(list, "S12-NO-SUCH"), Function(t) t.Contains("Sin resultados en la busqueda"))
    End Sub

    <Fact>
    Public Sub TodosNingunoAndExportarWriteTheTickedRows()
        Dim list = Open()
        Search(list, "S12-GUIA,S12-IENVIOS-X")
        GridUi.ClickLink(list.LinkSelectAll)
        Assert.All(list.DataGridView1.Rows.Cast(Of DataGridViewRow)(), Sub(r) Assert.True(CBool(r.Cells("chk").Value)))
        ' Same snapshot approach as the sales log export: the file that is new or rewritten
        ' afterwards is the export.
        Dim folder = Directory.CreateDirectory(Configuration.ConfigurationManager.AppSettings("ExportFolder")).FullName
        Dim before = Directory.GetFiles(folder, "salidas_*.txt").ToDictionary(Function(f) f, Function(f) File.GetLastWriteTimeUtc(f))
        Dim said As List(Of String) = Nothing
        Assert.Equal({folder}, DesktopUi.Opened(Sub() said = Ui.WithDialogs(Sub() list.Button5.PerformClick())))
        Assert.Contains(said, Function(t) t.Contains("Se exporto correctamente"))
        Dim written = Directory.GetFiles(folder, "salidas_*.txt").Single(Function(f) Not before.ContainsKey(f) OrElse before(f) <> File.GetLastWriteTimeUtc(f))
        Dim lines = File.ReadAllLines(written)
        Assert.StartsWith("chk;count_items;sale_order_id;status_name;shipping_status;reference_order_number;", lines(0))
        ' Only the first seven fields of each line are compared, plus a trailing ';'. The lines
        ' are sorted, so row order and the later columns don't matter.
        Assert.Equal({"True;1;12016;Pendiente;pending;S12-GUIA;12008;", "True;1;12019;Embarcado;shipped;S12-IENVIOS-X;12008;"},
                     lines.Skip(1).Select(Function(l) String.Join(";", l.Split(";"c).Take(7)) & ";").OrderBy(Function(l) l))
        GridUi.ClickLink(list.LinkUnselectAll)
        Assert.All(list.DataGridView1.Rows.Cast(Of DataGridViewRow)(), Sub(r) Assert.False(CBool(r.Cells("chk").Value)))
    End Sub

    <Fact>
    Public Sub DoubleClickOnTheOrderOpensItsDetail()
        Dim list = Open()
        Search(list, "S12-CANCELKIT")
        Dim shown As String = Nothing
        ' The single result is row 0. The detail window's id, SKU, quantity, channel and tab names
        ' are joined with '|'.
        Ui.WithDialogs(Sub() GridUi.DoubleClickCell(list.DataGridView1, 0, "sale_order_id"),
                       Sub(f)
                           Dim detail = DirectCast(f, SaleOrderDetailForm)
                           shown = String.Join("|", detail.SaleOrderIdTxt.Text, detail.SellerSkuTxt.Text, detail.QuantityTxt.Text, detail.ChannelTxt.Text,
                                               String.Join(",", detail.MainTab.TabPages.Cast(Of TabPage)().Select(Function(p) p.Name)))
                       End Sub)
        Assert.Equal("12012|S12-KIT|1|Paris|TabPage2", shown)
    End Sub

    <Fact>
    Public Sub SurtidoTakesTheStockAndAssignsTheLine()
        Apply("S12-SURTIDO", "Surtido")
        ' Two units leave product 12001 at location 12001, so its stock reads 8. The move is
        ' logged with quantity -2, type 3 and the order as source, and the tracking row takes
        ' status id 6.
        Assert.Equal(8, Stock(12001, 12001))
        Assert.Equal(6, Status(12001))
        Assert.Equal("-2", Ui.Scalar("SELECT quantity FROM stock_move WHERE source = '12001' AND product_id = 12001 AND move_type_id = 3"))
        Assert.Equal("6", Ui.Scalar("SELECT sale_order_status_id FROM sale_order_tracking WHERE sale_order_detail_id = 12001"))
    End Sub

    <Fact>
    Public Sub SurtidoWithTooLittleStockInTheWarehouseMovesNothing()
        ' Any message starting "Error" counts as the refusal. The line keeps status 1 and the
        ' stock stays 5.
        Dim said = Apply("S12-SINSTOCK", "Surtido")
        Assert.Contains(said, Function(t) t.StartsWith("Error"))
        Assert.Equal(1, Status(12002))
        Assert.Equal(5, Stock(12002, 12001))
    End Sub

    <Fact>
    Public Sub SurtidoOfASparePartsOrderTakesFromTheLocationNamedAfterIt()
        ' A spare-parts order takes its stock from location 12003.
        Apply("OC-12003", "Surtido")
        Assert.Equal(3, Stock(12002, 12003))
        Assert.Equal(6, Status(12003))
    End Sub

    <Fact>
    Public Sub AUserWithoutTheStockRightCannotSurtir()
        ' Signs in as bodega12, who gets the privilege message. Stock and status stay as seeded.
        Dim said = Apply(Open("bodega12"), "OC-12004", "Surtido")
        Assert.Contains(said, Function(t) t.Contains("No tiene privilegios para modificar el inventario"))
        Assert.Equal(2, Stock(12002, 12004))
        Assert.Equal(1, Status(12004))
    End Sub

    ''' <summary>Answers the warranty dialog with type, comments and tracking number, and ticks the piece (product) offered.</summary>
    Private Shared Function Warranty(type As Integer, Optional comments As String = "", Optional tracking As String = "", Optional piece As Integer = 0) As Action(Of Form)
        ' The returned handler answers two window types. TryCast gives Nothing for any other
        ' window, which is left alone.
        Return Sub(f)
                   Dim dialog = TryCast(f, WarehouseWarrantyTypeList)
                   Dim pieces = TryCast(f, ProductWarranty_detail)
                   If dialog IsNot Nothing Then
                       ' type is 1-based: type 4 selects index 3.
                       dialog.WarrantyTypeCB.SelectedIndex = type - 1
                       dialog.CommentsTxt.Text = comments
                       dialog.TrackingNumberTxt.Text = tracking
                       dialog.OkBtn.PerformClick()
                   ElseIf pieces IsNot Nothing Then
                       For Each row As DataGridViewRow In pieces.DataGridProductWarranty.Rows
                           ' Ticks only the component whose kit_product_id equals piece, so the
                           ' default 0 ticks none.
                           row.Cells("chk").Value = CInt(row.Cells("kit_product_id").Value) = piece
                       Next
                       pieces.Button1.PerformClick()
                   End If
               End Sub
    End Function

    Private Shared Function WarrantyRow(saleOrderId As Integer, column As String) As String
        ' The column is joined into the SQL text. The newest warranty row for the order is read.
        Return Ui.Scalar("SELECT " & column & " FROM sale_order_warranty WHERE sale_order_id = @p0 ORDER BY sale_order_warranty_id DESC LIMIT 1", saleOrderId)
    End Function

    Private Shared Function Lines(saleOrderId As String) As String
        ' Lines are listed by product as productxquantity/status, space-separated. For example,
        ' two units of 12006 in status 1 read "12006x2/1".
        Dim rows = ModelMain._GetDataTable(New MySqlCommand("SELECT product_id, quantity, sale_order_status_id FROM sale_order_detail WHERE sale_order_id = " & CInt(saleOrderId) & " ORDER BY product_id"))
        Return String.Join(" ", rows.Rows.Cast(Of DataRow)().Select(Function(r) r(0) & "x" & r(1) & "/" & r(2)))
    End Function

    <Fact>
    Public Sub GarantiaCompleteMakesANewOrderWithEveryLine()
        Dim said = Apply(Open(), "S12-GARCOMP", "Garantia", Warranty(4, "Llego roto"), Function(r) CInt(r.Cells("sale_order_detail_id").Value) = 12005)
        Dim number = WarrantyRow(12005, "sale_order_warranty_id")
        ' The number in the message must be the warranty id read back from the table.
        Assert.Contains(said, Function(t) t.Contains("Se creo garantia con el numero: " & number))
        Assert.Equal("4|Llego roto|1", WarrantyRow(12005, "CONCAT_WS('|', warranty_type_id, comments, user_id)"))
        ' The new warranty order copies every line: 12006 x2 and 12008 x1, both in status 1.
        Assert.Equal("12006x2/1 12008x1/1", Lines(WarrantyRow(12005, "warranty_sale_order_id")))
        Assert.Equal(18, Status(12005))
        Assert.Equal(12, Status(12030))
    End Sub

    <Fact>
    Public Sub GarantiaPartialAndPartialKitReplaceTheChosenPieces()
        Apply("S12-GARPAR", "Garantia", Warranty(3, "Falla parcial", piece:=12008))
        Assert.Equal("3|12006|3|Falla parcial", WarrantyRow(12006, "CONCAT_WS('|', warranty_type_id, sale_order_detail_id, quantity, comments)"))
        Assert.Equal("12008x3/1", Lines(WarrantyRow(12006, "warranty_sale_order_id")))
        Assert.Equal(18, Status(12006))

        ' Type 5 with piece 12006 stores that piece as kit_product_id. The new order holds 12006
        ' x2.
        Apply("S12-GARKIT", "Garantia", Warranty(5, piece:=12006))
        Assert.Equal("5|12007|2|12006", WarrantyRow(12007, "CONCAT_WS('|', warranty_type_id, sale_order_detail_id, quantity, kit_product_id)"))
        Assert.Equal("12006x2/1", Lines(WarrantyRow(12007, "warranty_sale_order_id")))
        Assert.Equal(18, Status(12007))
    End Sub

    <Fact>
    Public Sub GarantiaOfSparePartsRecordsTheirTrackingNumber()
        Dim list = Open()
        ' Type 6 carries a tracking number. A new search must show it on the row's bound data.
        Apply(list, "S12-GARREF", "Garantia", Warranty(6, "Envio de pieza", "RP-REF-12008"))
        Assert.Equal("6|Envio de pieza", WarrantyRow(12008, "CONCAT_WS('|', warranty_type_id, comments)"))
        Assert.Equal(18, Status(12008))
        Search(list, "S12-GARREF")
        Assert.Equal("RP-REF-12008", list.DataGridView1.Rows(0).DataBoundItem("warranty_tracking_number"))
        ' Closing the dialog without a choice doesn't take the last one again.
        Assert.Contains(Apply(list, "S12-GARREF", "Garantia"), Function(t) t.Contains("No se selecciono ningun valor"))
    End Sub

    <Fact>
    Public Sub CrearOCBuysTheLineInANewPurchaseOrder()
        Apply("S12-OC", "CrearOC")
        ' The line's flag column holds the new purchase order's id, which the next two queries
        ' use.
        Dim purchase = Ui.Scalar("SELECT flag FROM sale_order_detail WHERE sale_order_detail_id = 12009")
        ' The header is checked for supplier 1, purchase type 3, and costs of 2380.00 with tax and
        ' 2000.00 without.
        Assert.Equal("1|3|2380.00|2000.00", Ui.Scalar("SELECT CONCAT_WS('|', supplier_id, purchase_type, cost_tax_inc, cost_tax_exc) FROM purchase_order_header WHERE purchase_order_id = @p0", purchase))
        Assert.Equal("12008|2|2000.00|S12-OC|Pendiente", Ui.Scalar("SELECT CONCAT_WS('|', d.product_id, d.quantity, d.unit_cost_tax_exc, d.reference, s.status_name) FROM purchase_order_detail d JOIN purchase_order_status s ON s.purchase_order_status_id = d.purchase_order_status_id WHERE d.purchase_order_id = @p0", purchase))
    End Sub

    ''' <summary>
    ''' Answers only the cancellation dialog. With text Nothing it returns without touching the
    ''' dialog, which is how CancelarWithNoReasonCancelsNothing leaves no reason chosen.
    ''' </summary>
    Friend Shared Function Reason(text As String) As Action(Of Form)
        Return Sub(f)
                   Dim dialog = TryCast(f, WarehouseCancelationList)
                   If dialog Is Nothing OrElse text Is Nothing Then Exit Sub
                   dialog.ReasonCB.Text = text
                   dialog.OkBtn.PerformClick()
               End Sub
    End Function

    <Fact>
    Public Sub CancelarOfAnotherChannelReturnsTheStockWithoutMarketplaceFeedback()
        Dim said = Apply("S12-CANCEL", "Cancelar", Reason("Falta de Stock"))
        ' A cancellation in another channel must show no error message at all, only the success
        ' message.
        Assert.DoesNotContain(said, Function(t) t.StartsWith("Error"))
        Assert.Contains(said, Function(t) t.Contains("El proceso termino con exito"))
        ' The stock goes back to product 12004 at location 12010. The reason is stored as
        ' canceled_comments.
        Assert.Equal(10, Stock(12004, 12010))
        Assert.Equal(5, Status(12010))
        Assert.Equal("Falta de Stock", Ui.Scalar("SELECT canceled_comments FROM sale_order_header WHERE sale_order_id = 12010"))
    End Sub

    <Fact>
    Public Sub CancelarWithNoReasonCancelsNothing()
        Dim said = Apply("S12-CANCEL-NO", "Cancelar", Reason(Nothing))
        Assert.Contains(said, Function(t) t.Contains("No se selecciono ningun valor"))
        ' With no reason chosen, the line keeps status 6.
        Assert.Equal(6, Status(12011))
    End Sub

    <Fact>
    Public Sub CancelarOfAKitReturnsEachComponent()
        Apply("S12-CANCELKIT", "Cancelar", Reason("Cliente desiste"))
        ' Each kit component returns to location 12012.
        Assert.Equal(3, Stock(12005, 12012))
        Assert.Equal(2, Stock(12006, 12012))
        Assert.Equal(5, Status(12012))
    End Sub

    <Fact>
    Public Sub PendienteReturnsTheStockOnlyOnce()
        ' The second run must not return the stock again: it stays 7.
        Apply("S12-PENDIENTE", "Pendiente")
        Assert.Equal(7, Stock(12007, 12013))
        Assert.Equal(1, Status(12013))
        Apply("S12-PENDIENTE", "Pendiente")
        Assert.Equal(7, Stock(12007, 12013))
        ' The second Apply reopened the list and disposed the log, so row 0 belongs to the second
        ' run.
        Dim log = ElreVan.My.MyProject.Forms.WarehouseDeliveryOrderListLog.DataGridView1.Rows(0)
        Assert.Equal("12013|ERROR|El pedido ya se regreso a pendiente una vez", String.Join("|", log.Cells.Cast(Of DataGridViewCell)().Select(Function(c) c.Value)))
    End Sub

    <Fact>
    Public Sub EntregadoEmbarcadoAndSeparadoSetTheirStatus()
        ' The three actions run one after another, each in a new list. The line ends at status 15,
        ' with tracking rows 12, 11 and 15 in that order.
        For Each action In {"Entregado", "Embarcado", "Separado cancelled"}
            Apply("S12-STATUS", action)
        Next
        Assert.Equal(15, Status(12014))
        Assert.Equal("12,11,15", Ui.Scalar("SELECT GROUP_CONCAT(sale_order_status_id ORDER BY sale_order_tracking_id) FROM sale_order_tracking WHERE sale_order_detail_id = 12014"))
    End Sub

    <Fact>
    Public Sub ProcesoDeDevolucionIsLogged()
        Apply("S12-DEVOL", "Proceso de Devolucion")
        ' The action sets status 23 and shows the log window with an OK row.
        Assert.Equal(23, Status(12015))
        Dim log = ElreVan.My.MyProject.Forms.WarehouseDeliveryOrderListLog
        Assert.True(log.Visible)
        Assert.Equal("12015|OK|Proceso de Devolucion aplicado", String.Join("|", log.DataGridView1.Rows(0).Cells.Cast(Of DataGridViewCell)().Select(Function(c) c.Value)))
    End Sub

    <Fact>
    Public Sub DescargarGuiaWritesTheStoredLabelIntoTheExportFolder()
        Dim labels = Path.Combine(Configuration.ConfigurationManager.AppSettings("ExportFolder"), "guias")
        ' The old file is removed so the file read below must come from this run.
        File.Delete(Path.Combine(labels, "12016.pdf"))
        ' The download opens the labels folder. The file's bytes, base64-encoded, must equal the
        ' stored tracking_base64.
        Assert.Equal({labels}, DesktopUi.Opened(Sub() Apply("S12-GUIA", "DescargarGuia")))
        Assert.Equal(Ui.Scalar("SELECT tracking_base64 FROM sale_order_tracking_number WHERE sale_order_id = 12016"),
                     Convert.ToBase64String(File.ReadAllBytes(Path.Combine(labels, "12016.pdf"))))
    End Sub

    <Fact>
    Public Sub EstatusPaqueteriaAsksEachCarrier()
        ' One run covers six orders, each on a different carrier. Order 12019 keeps NULL.
        Apply("S12-REDPACK,S12-IENVIOS,S12-IENVIOS-X,S12-FEDEX,S12-ESTAFETA,S12-DHL", "EstatusPaqueteria")
        Dim statuses = ModelMain._GetDataTable(New MySqlCommand("SELECT sale_order_id, IFNULL(carrier_shipping_status, 'NULL') FROM sale_order_header WHERE sale_order_id BETWEEN 12017 AND 12022 ORDER BY 1"))
        Assert.Equal({"12017 En ruta de entrega", "12018 En camino", "12019 NULL", "12020 On FedEx vehicle for delivery", "12021 EN_RUTA", "12022 Entregado"},
                     statuses.Rows.Cast(Of DataRow)().Select(Function(r) r(0) & " " & r(1)))
    End Sub

    <Fact>
    Public Sub KitAndLocationLookupsTakeTheirFallbacks()
        ' A component with no average cost takes its last invoiced amount.
        Ui.Scalar("INSERT INTO purchase_order_detail (purchase_order_id, product_id, purchase_order_status_id, purchase_type, invoice_amount) VALUES (12003, 12005, 2, 1, 950.5)")
        ' Component 12005 has no average cost, so it takes the 950.5 invoice amount just inserted
        ' for order 12003.
        Dim components = ModelWarehouse._getKitItems(12003).Tables(0)
        Assert.Equal(950.5D, CDec(components.Select("product_id = 12005")(0)("product_avg_cost")))
        ' A null quantity asks for no stock.
        Assert.Equal("A-12-01", ModelWarehouse._getLocationIdbyName("A-12-01", DBNull.Value).Tables(0).Rows(0)("location_name").ToString())
    End Sub
End Class
