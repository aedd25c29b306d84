Imports System.IO
Imports System.Windows.Forms

' Bitacoras > Bitacora Factuacion (BitacoraFacturacion) as the menu opens it, against the orders seeded in
' 10000-10999: its search, the documents of an order, and its actions (Aplicar) through ModelBsale_Fact to the
' Bsale stand-in, whose answers land in Bsale_request and in the result log (WarehouseDeliveryOrderListLog).
Public Class InvoicingLogTests

    ''' <summary>
    ''' Each test starts from a fresh log window. Disposing the My.Forms default instance makes the
    ''' next access build a new one, so no grid rows, search text or ticks carry over. The menu
    ''' click is what opens that new instance, which is then read back and searched for the
    ''' comma-separated order ids.
    ''' </summary>
    Private Shared Function OpenLog(orders As String) As BitacoraFacturacion
        Ui.SignIn()
        ElreVan.My.MyProject.Forms.BitacoraFacturacion.Dispose()
        Ui.Main.BitacoraFactuacionToolStripMenuItem.PerformClick()
        Dim log = ElreVan.My.MyProject.Forms.BitacoraFacturacion
        log.SearchTxt.Text = orders
        ' The search runs through the same Ui.WithDialogs wrapper that Apply uses, so any window
        ' the click opens is dealt with there.
        Ui.WithDialogs(Sub() log.BtnBuscar.PerformClick())
        Return log
    End Function

    ''' <summary>
    ''' Sets every row's chk, not only the listed ones. Rows whose order is not in orders are
    ''' unticked, so ticks left by an earlier Apply do not leak into the next action. An empty
    ''' orders leaves no row ticked.
    ''' </summary>
    Private Shared Sub Tick(log As BitacoraFacturacion, ParamArray orders() As Integer)
        For Each row As DataGridViewRow In log.DataGridView1.Rows
            row.Cells("chk").Value = orders.Contains(CInt(row.Cells("sale_order_id").Value))
        Next
    End Sub

    ''' <summary>
    ''' Ticks the orders' rows and applies the action, answering Yes to each question and handing the client dialog
    ''' to client; returns the texts of the windows it opened.
    ''' </summary>
    Private Shared Function Apply(log As BitacoraFacturacion, action As String, orders As Integer(), Optional client As Action(Of ClienteDatosBsale) = Nothing) As List(Of String)
        Tick(log, orders)
        ' The action is picked by its value, so the string must match one of the combo's values
        ' exactly.
        log.ActionMerchantCB.SelectedValue = action
        Return Ui.WithDialogs(Sub() log.BtnAplicar.PerformClick(),
                              Sub(f)
                                  ' A client dialog goes to the caller's callback. Actions that
                                  ' open ClienteDatosBsale therefore need client to be passed;
                                  ' with the default Nothing the call fails.
                                  If TypeOf f Is ClienteDatosBsale Then
                                      client(DirectCast(f, ClienteDatosBsale))
                                  Else
                                      ' Questions are answered Yes; the save and folder dialogs accept what they show.
                                      Dim accept = Ui.AllControls(f).OfType(Of Button)().Select(Function(b) b.Text.Replace("&", "")).FirstOrDefault(Function(t) {"Yes", "Save", "OK"}.Contains(t))
                                      ' A window with none of those captions gets no click here.
                                      If accept IsNot Nothing Then Ui.Click(f, accept)
                                  End If
                              End Sub)
    End Function

    ''' <summary>The result log's rows: order, status and detail.</summary>
    Private Shared Function Logged() As List(Of String())
        ' Reads the default instance of the result window. Each row becomes its cells as strings
        ' in column order, so a row compares directly to {order, status, detail}.
        Return ElreVan.My.MyProject.Forms.WarehouseDeliveryOrderListLog.DataGridView1.Rows.Cast(Of DataGridViewRow)().
            Select(Function(r) r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) CStr(c.Value)).ToArray()).ToList()
    End Function

    Private Shared Sub ApplyAnsweringNo(log As BitacoraFacturacion, action As String, ParamArray orders() As Integer)
        Tick(log, orders)
        log.ActionMerchantCB.SelectedValue = action
        ' The first question (a bulk change) is answered Yes, the action's own question No.
        Dim asked = 0
        Ui.WithDialogs(Sub() log.BtnAplicar.PerformClick(), Sub(f)
                                                               ' The counter is captured by the lambda, so it
                                                               ' counts every window opened during the click. Only
                                                               ' the first gets "Yes" and every later one gets
                                                               ' "No".
                                                               asked += 1
                                                               Ui.Click(f, If(asked = 1, "Yes", "No"))
                                                           End Sub)
    End Sub

    Private Shared Function Documents(order As Integer) As DataTable
        ' Ordered by id, so Rows(0) is the order's first document and later indexes are documents
        ' issued after it, as the credit note test relies on.
        Dim cmd As New MySqlCommand("SELECT * FROM Bsale_request WHERE sale_order_id = @p0 ORDER BY id")
        cmd.Parameters.AddWithValue("@p0", order)
        ' A null result becomes an empty table, so callers can assert Rows.Count = 0 before
        ' anything is issued.
        Return If(ModelMain._GetDataTable(cmd), New DataTable())
    End Function

    Private Shared Function Download(url As String) As Byte()
        Using client As New Net.WebClient()
            Return client.DownloadData(url)
        End Using
    End Function

    Private Shared Function IsPdf(bytes As Byte()) As Boolean
        ' Compares the first five bytes with the PDF header signature. An array shorter than five
        ' bytes makes GetString throw instead of returning False.
        Return Text.Encoding.ASCII.GetString(bytes, 0, 5) = "%PDF-"
    End Function

    <Fact>
    Public Sub SearchTicksExportsAndColoursTheOrders()
        Dim log = OpenLog("10001,10002")
        ' The search returns exactly the two seeded orders, with 10002 listed first.
        Assert.Equal({10002, 10001}, log.DataGridView1.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CInt(r.Cells("sale_order_id").Value)))
        GridUi.ClickLink(log.LinkSelectAll)
        Assert.True(log.DataGridView1.Rows.Cast(Of DataGridViewRow)().All(Function(r) CBool(r.Cells("chk").Value)))
        GridUi.ClickLink(log.LinkUnselectAll)
        Assert.True(log.DataGridView1.Rows.Cast(Of DataGridViewRow)().All(Function(r) Not CBool(r.Cells("chk").Value)))

        ' Only 10001 is ticked before the export. The file then holds the header line plus that
        ' one row, which is why two lines are expected.
        Tick(log, 10001)
        ' CreateDirectory returns the existing folder or creates it. FullName gives the absolute
        ' path the export is expected to open.
        Dim folder = Directory.CreateDirectory(Configuration.ConfigurationManager.AppSettings("ExportFolder")).FullName
        ' Going back one second tolerates file-time resolution, so the file written by this export
        ' is told apart from older exports matching the same pattern.
        Dim before = DateTime.Now.AddSeconds(-1)
        Dim opened = DesktopUi.Opened(Sub() Ui.WithDialogs(Sub() log.Button5.PerformClick()))
        Assert.Equal({folder}, opened)
        Dim lines = File.ReadAllLines(Directory.GetFiles(folder, "bitacora_facturacion_*.txt").Single(Function(f) File.GetLastWriteTime(f) >= before))
        Assert.Equal(2, lines.Length)
        ' The export is semicolon-separated, and its first column is the tick state, written as
        ' True for the ticked row.
        Assert.StartsWith("chk;sale_order_detail_id;sale_order_id;reference_order_number;customer_id;", lines(0))
        Assert.StartsWith("True;10001;10001;B10-0001;27;Mercadolibre;FX100010001;Fedex;", lines(1))

        Dim claim = log.DataGridView1.Rows(GridUi.RowOf(log.DataGridView1, "sale_order_id", 10001))
        Dim kit = log.DataGridView1.Rows(GridUi.RowOf(log.DataGridView1, "sale_order_id", 10002))
        ' Reading FormattedValue runs the grid's formatting for those cells before their styles
        ' are checked.
        Dim shown = claim.Cells("sale_order_id").FormattedValue.ToString() & kit.Cells("seller_sku").FormattedValue.ToString()
        ' In the seeded data, 10001's order cell is coloured IndianRed and 10002's seller_sku is
        ' coloured Beige. The other cells checked stay White.
        Assert.Equal(Drawing.Color.IndianRed, claim.Cells("sale_order_id").Style.BackColor)
        Assert.Equal(Drawing.Color.White, kit.Cells("sale_order_id").Style.BackColor)
        Assert.Equal(Drawing.Color.Beige, kit.Cells("seller_sku").Style.BackColor)
        Assert.Equal(Drawing.Color.White, claim.Cells("product_name").Style.BackColor)
    End Sub

    <Fact>
    Public Sub DoubleClickOnAnOrderListsItsDocumentsWhoseFilesOpen()
        Dim log = OpenLog("10003")
        Dim listed As New List(Of String)
        Dim opened As New List(Of String)
        ' The double click opens the documents list. The handler reads that list's rows and then
        ' double-clicks the PDF link of row 0 and the XML link of row 1.
        Ui.WithDialogs(Sub() GridUi.DoubleClickCell(log.DataGridView1, 0, "sale_order_id"),
                       Sub(f)
                           Dim docs = DirectCast(f, BitacoraVentas_ListaDocumentos)
                           listed.AddRange(DirectCast(docs.dgvFacturas.DataSource, DataTable).Rows.Cast(Of DataRow)().Select(Function(r) r("tipo_documento").ToString() & " " & r("folio").ToString()))
                           opened.AddRange(DesktopUi.Opened(Sub() GridUi.DoubleClickCell(docs.dgvFacturas, 0, "Url_PDF")))
                           opened.AddRange(DesktopUi.Opened(Sub() GridUi.DoubleClickCell(docs.dgvFacturas, 1, "URL_Xmlx")))
                       End Sub)
        Assert.Equal({"BOLETA 501", "NOTA DE CREDITO 71"}, listed)
        Assert.Equal({"http://127.0.0.1:8085/bsale/view/b100003.pdf", "http://127.0.0.1:8085/bsale/view/n100003.xml"}, opened)
        ' Downloading the listed PDF address confirms it serves a real PDF, not just a link.
        Assert.True(IsPdf(Download(opened(0))))
    End Sub

    <Fact>
    Public Sub BoletearPedidoIssuesTheReceiptOfEachOrderWithItsPdf()
        Dim log = OpenLog("10004,10005")
        ' Declining the action's own question must leave Bsale_request without rows for the order.
        ApplyAnsweringNo(log, "Boletear Pedido", 10004)
        Assert.Equal(0, Documents(10004).Rows.Count)
        Apply(log, "Boletear Pedido", {10004})
        Dim boleta = Documents(10004).Rows.Cast(Of DataRow)().Single()
        ' The log detail embeds the folio Bsale returned, taken from the stored row rather than a
        ' fixed number.
        Assert.Equal({"10004", "OK", "Se solicito Boleta Timbrado correctamente Folio: " & boleta("folio").ToString()}, Logged().Single())
        ' document_type_id 22 is the receipt type; facturas later assert 5 and credit notes assert
        ' 2.
        Assert.Equal(22, CInt(boleta("document_type_id")))
        Assert.Equal("12345678-5", boleta("rut"))
        Assert.Equal(22990D, CDec(boleta("total_amount")))
        Assert.True(IsPdf(Download(boleta("pdf_url").ToString())))

        Apply(log, "Boletear Pedido", {10005})
        Dim ripley = Documents(10005).Rows.Cast(Of DataRow)().Single()
        Assert.Equal("66.666.666-6", ripley("rut"))
        ' For 10005 the stored request JSON shows the customer first name sent.
        Assert.Contains("""firstName"":""PERSONA""", ripley("request").ToString())
    End Sub

    <Fact>
    Public Sub TimbrarActionsIssueEachChannelsDocumentFromItsBillingData()
        Dim log = OpenLog("10006,10007,10008,10009")
        ApplyAnsweringNo(log, "TimbrarFacturasML", 10006)
        Assert.Equal(0, Documents(10006).Rows.Count)
        ' Apply returns the captions and texts of the windows opened, and one of them must be the
        ' success message.
        Assert.Contains(Apply(log, "TimbrarFacturasML", {10006}), Function(t) t.Contains("El proceso termino con exito"))
        Assert.Equal("11111111-1", Documents(10006).Rows(0)("rut"))

        ' Each channel action is checked through its stored document: RUT, total, client name or
        ' address fields taken from that order's billing data.
        Apply(log, "TimbrarFacParis", {10007})
        Assert.Equal("OK", Logged().Single()(1))
        Dim paris = Documents(10007).Rows(0)
        Assert.Equal("12345678-5", paris("rut"))
        Assert.Equal(22980D, CDec(paris("total_amount")))

        Apply(log, "TimbrarRipley", {10008})
        Dim ripley = Documents(10008).Rows(0)
        Assert.Equal({"10008", "OK", "Se solicito Boleta Timbrado correctamente Folio: " & ripley("folio").ToString()}, Logged().Single())
        Assert.Equal("Rosa Lagos", ripley("client_name"))
        Assert.Contains("""address"":""Av. Matta 800""", ripley("request").ToString())

        Apply(log, "TimbrarLinio", {10009})
        Assert.Equal("OK", Logged().Single()(1))
        Dim linio = Documents(10009).Rows(0)
        Assert.Equal("11111111-1", linio("rut"))
        Assert.Equal("Pablo Rios", linio("client_name"))
    End Sub

    <Fact>
    Public Sub ConDatosActionsIssueWithTheClientCreatedOrFoundByRut()
        Dim log = OpenLog("10010,10011")
        ' An order without a stored client opens the client dialog. These fields create a new
        ' Bsale_customer row, read back by RUT below.
        Apply(log, "Facturar Pedido", {10010}, Sub(c)
                                                   c.TexRut.Text = "76123456-0"
                                                   c.TexName.Text = "Jorge"
                                                   c.TexApellido.Text = "Ruiz"
                                                   c.TexGiro.Text = "Venta al por menor"
                                                   c.TexRazonSocial.Text = "Comercial Andes SpA"
                                                   c.TexComuna.Text = "Las Condes"
                                                   c.TexCiudad.Text = "Santiago"
                                                   c.TexAddress.Text = "Apoquindo 1000"
                                                   ' Payment choice at index 4 reaches the request as
                                                   ' paymentTypeId 10, per the assertion below.
                                                   c.CmbFormaPago.SelectedIndex = 4
                                                   c.BtnAgregarCliente.PerformClick()
                                               End Sub)
        Assert.Equal("Comercial Andes SpA", Ui.Scalar("SELECT razon_social FROM Bsale_customer WHERE RUT = @p0", "76123456-0"))
        Assert.Equal({"10010", "OK", "Factura creada exitosamente"}, Logged().Single())
        Dim factura = Documents(10010).Rows(0)
        Assert.Equal(5, CInt(factura("document_type_id")))
        Assert.Contains("""company"":""Comercial Andes SpA""", factura("request").ToString())
        Assert.Contains("""paymentTypeId"":10", factura("request").ToString())

        Apply(log, "Boletear Pedido/Con Datos", {10011}, Sub(c)
                                                             c.TexRut.Text = "15555555-6"
                                                             ' Searching an existing RUT fills the dialog from
                                                             ' the stored customer; the edited phone is then
                                                             ' written back to customer 10001.
                                                             c.BtnBuscar.PerformClick()
                                                             Assert.Equal("Camila", c.TexName.Text)
                                                             c.TexTelefono.Text = "+56977777777"
                                                             c.BtnAgregarCliente.PerformClick()
                                                         End Sub)
        Assert.Equal("+56977777777", Ui.Scalar("SELECT phone_customer FROM Bsale_customer WHERE ID = 10001"))
        Dim boleta = Documents(10011).Rows(0)
        Assert.Equal(22, CInt(boleta("document_type_id")))
        Assert.Equal("Camila Soto", boleta("client_name"))
        Assert.Contains("""code"":""15555555-6""", boleta("request").ToString())
    End Sub

    ''' <summary>
    ''' Picks the existing customer by RUT unchanged, for actions that open the client dialog.
    ''' </summary>
    Private Shared Sub Camila(c As ClienteDatosBsale)
        c.TexRut.Text = "15555555-6"
        c.BtnBuscar.PerformClick()
        c.BtnAgregarCliente.PerformClick()
    End Sub

    <Fact>
    Public Sub CartActionsIssueOneDocumentForAllTheTickedOrders()
        Dim log = OpenLog("10012,10013,10014,10015")
        ' A workstation whose culture writes a decimal comma reads the prices the same.
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-CL")
        ' Try/Finally restores the thread's culture even if Apply throws, so later tests on this
        ' thread keep their original culture.
        Try
            Apply(log, "Facturar Pedido /carrito", {10012, 10013}, AddressOf Camila)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
        Dim factura = Documents(10012).Rows(0)
        ' The net unit value in the JSON keeps a decimal point although es-CL writes a comma.
        Assert.Contains("""netUnitValue"":16798.32", factura("request").ToString())
        ' Both ticked orders share one id_bsale, meaning one consolidated document was issued for
        ' the cart.
        Assert.Equal(factura("id_bsale"), Documents(10013).Rows(0)("id_bsale"))
        Assert.Equal(5, CInt(factura("document_type_id")))
        ' The factura cart logs a single row, under the last ticked order 10013.
        Assert.Equal({"10013", "OK", "Factura consolidada creada exitosamente: Timbrado correctamente. Folio: " & factura("folio").ToString()}, Logged().Single())

        Apply(log, "Boletear Pedido/Con Datos/Carrito", {10014, 10015}, AddressOf Camila)
        Dim boleta = Documents(10014).Rows(0)
        Assert.Equal(boleta("id_bsale"), Documents(10015).Rows(0)("id_bsale"))
        Assert.Contains("""amount"":35970.0", boleta("request").ToString())
        Assert.Equal(22, CInt(boleta("document_type_id")))
        ' The receipt cart logs one OK row per ticked order, unlike the factura cart above.
        Assert.Equal({"OK", "OK"}, Logged().Select(Function(r) r(1)))
    End Sub

    <Fact>
    Public Sub CreditNotesAreIssuedAgainstTheOrdersReceipt()
        Dim log = OpenLog("10016")
        ' A receipt must exist first; the credit notes are then stored as later rows of the same
        ' order, indexes 1 and 2.
        Apply(log, "Boletear Pedido", {10016})
        Apply(log, "Nota Cred Parcial c2", {10016})
        Dim parcial = Documents(10016).Rows(1)
        Assert.Equal({"10016", "OK", "Se Creo la Nota de Credito Timbrado correctamente Folio: " & parcial("folio").ToString()}, Logged().Single())
        Assert.Equal(2, CInt(parcial("document_type_id")))
        ' (22990 issued - 3000 shipping - 16798 net price) / 1.19, credited with its tax
        Assert.Equal(3192D, CDec(parcial("total_amount")))

        ' The total note adds a third row, again of credit note type 2.
        Apply(log, "Nota de Credito Total", {10016})
        Assert.Equal("OK", Logged().Single()(1))
        Assert.Equal(3, Documents(10016).Rows.Count)
        Assert.Equal(2, CInt(Documents(10016).Rows(2)("document_type_id")))
    End Sub

    <Fact>
    Public Sub DescargarPdfSavesOneDocumentOrZipsSeveralInTheExportFolder()
        Dim log = OpenLog("10017,10018")
        Apply(log, "Boletear Pedido", {10017, 10018})
        Dim folder = Directory.CreateDirectory(Configuration.ConfigurationManager.AppSettings("ExportFolder")).FullName
        Dim onePdf = Path.Combine(folder, "B10-0017.pdf")
        ' Deleting first ensures the file checked was written by this action, not an earlier run.
        File.Delete(onePdf)
        Apply(log, "DESCARGAR PDF", {10017})
        Assert.True(IsPdf(File.ReadAllBytes(onePdf)))

        ' Snapshot of existing zips; the set difference below finds exactly the one this action
        ' created.
        Dim before = Directory.GetFiles(folder, "FACTURASCH_*.zip")
        Apply(log, "DESCARGAR PDF", {10017, 10018})
        Dim zip = Directory.GetFiles(folder, "FACTURASCH_*.zip").Except(before).Single()
        Using archive = Compression.ZipFile.OpenRead(zip)
            ' A single ticked order is saved as a plain PDF, while several are packed into one zip
            ' with one entry per order, named by reference number.
            Assert.Equal({"B10-0017.pdf", "B10-0018.pdf"}, archive.Entries.Select(Function(e) e.Name).OrderBy(Function(n) n))
        End Using
    End Sub

    <Fact>
    Public Sub ActionsRefuseMixedChannelsChannelsWithoutCreditNotesAndNoTickedRow()
        ' Three refusals: two orders from different channels, an order whose channel is not valid
        ' for credit notes, and no ticked row at all. The Bsale_request count must not change.
        Dim log = OpenLog("10001,10007,10008")
        Dim issued = Ui.Scalar("SELECT COUNT(*) FROM Bsale_request")
        Assert.Contains(Apply(log, "Boletear Pedido/Aut./Carrito", {10001, 10007}), Function(t) t.Contains("Los items selecionados no pertencen a una misma plataforma"))
        Assert.Contains(Apply(log, "Nota de Credito Total", {10008}), Function(t) t.Contains("no pertencen a las plataformas validas para facturacion"))
        Assert.Contains(Apply(log, "Nota Cred Parcial c2", {}), Function(t) t.Contains("No has selecionado ningun item"))
        Assert.Equal(issued, Ui.Scalar("SELECT COUNT(*) FROM Bsale_request"))
    End Sub

    <Fact>
    Public Sub BsalesErrorForADocumentItDoesNotHoldReachesTheLogs()
        Dim log = OpenLog("10019")
        ' 10019 already holds one stored document, and the credit note fails.
        Apply(log, "Nota de Credito Total", {10019})
        Assert.Equal({"10019", "ERROR", "No se Creo la Nota de Credito /No hay boleta relaciona, no se puede crear NC"}, Logged().Single())
        ' Bsale's answer is kept in pcg_request under this source, and the error row in the result
        ' log carries the program's own message.
        Assert.Contains("Documento no encontrado", Ui.Scalar("SELECT response_str FROM pcg_request WHERE sale_order_id = '10019' AND source = 'Nota de Credito Bsale'"))
        Assert.Equal(1, Documents(10019).Rows.Count)
    End Sub
    <Fact>
    Public Sub EstatusPaqueteriaAndSyncZohoRunThroughTheCarrierAndZohoModules()
        ' EstatusPaqueteria writes each order's carrier status into sale_order_header. SyncZoho is
        ' checked by reading the record back from Zoho by container number.
        Dim log = OpenLog("7001,7002,7003,7005")
        Assert.Contains(Apply(log, "EstatusPaqueteria", {7001, 7002, 7003}), Function(t) t.Contains("El proceso termino con exito"))
        Assert.Equal("Delivered", Ui.Scalar("SELECT carrier_shipping_status FROM sale_order_header WHERE sale_order_id = 7001"))
        Assert.Equal("ENTREGADO", Ui.Scalar("SELECT carrier_shipping_status FROM sale_order_header WHERE sale_order_id = 7002"))
        Assert.Equal("En reparto", Ui.Scalar("SELECT carrier_shipping_status FROM sale_order_header WHERE sale_order_id = 7003"))
        Apply(log, "SyncZoho", {7005})
        Dim record = Newtonsoft.Json.Linq.JObject.Parse(ModelZoho._SearchInZohoForms("order-management-cross-border", "Facturacion_MT_ELT_Report", "Numero_contenedor=CONT-7005"))
        Assert.Equal("Cargador USB-C", CStr(record.SelectToken("included[0].attributes.product_name")))
    End Sub
End Class
