Imports System.IO
Imports System.Windows.Forms

' Bitacoras > Bitacora Ventas (BitacoraVentas) as the menu opens it, against the seeded orders.
Public Class SalesLogTests

    ''' <summary>
    ''' Disposing the default instance before clicking the menu makes the menu build a new window,
    ''' so search text, filters and grid rows left by an earlier test don't carry into this one. The
    ''' method returns the default instance that the click showed.
    ''' </summary>
    Private Shared Function OpenLog() As BitacoraVentas
        Ui.SignIn()
        ElreVan.My.MyProject.Forms.BitacoraVentas.Dispose()
        Ui.Main.BitacoraDeVentasToolStripMenuItem.PerformClick()
        Return ElreVan.My.MyProject.Forms.BitacoraVentas
    End Function

    ''' <summary>
    ''' Runs the search through the window's own button inside Ui.WithDialogs and returns what that
    ''' wrapper collects. The default empty text searches without a reference list, as SearchedLog
    ''' does.
    ''' </summary>
    Private Shared Function Search(log As BitacoraVentas, Optional text As String = "") As List(Of String)
        log.SearchTxt.Text = text
        Return Ui.WithDialogs(Sub() log.Button3.PerformClick())
    End Function

    ''' <summary>
    ''' Keeps the grid's own row order and its duplicates, unlike SalidasTests.Ids, which sorts.
    ''' This is why the expected lists run 106 down to 101 and repeat 102.
    ''' </summary>
    Private Shared Function Ids(log As BitacoraVentas) As List(Of Integer)
        Return log.DataGridView1.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CInt(r.Cells("sale_order_id").Value)).ToList()
    End Function

    ' The base orders' channel order numbers: other seeded orders don't use them.
    Private Const BaseOrders = "2000001234,PA-5550102,2000001235,2000001236,2000001237,CONT-2024-01"

    <Fact>
    Public Sub SearchListsTheOrderLinesAndTotals()
        Dim log = OpenLog()
        Search(log, BaseOrders)
        ' Six base orders give seven rows because order 102 has two lines, each shown as its own
        ' row.
        Assert.Equal({106, 105, 104, 103, 102, 102, 101}, Ids(log))
        ' The group box counts grid rows, not orders, so it reads 7 for the six orders.
        Assert.Equal("Resultado: 7 registros", log.GroupBox2.Text)
        ' 19990 + 19990 + 2 x 6714 (no tax-inclusive price) + 27990 + 19990 + 7990 + 3 x 7990
        Assert.Equal((19990D + 19990D + 13428D + 27990D + 19990D + 7990D + 23970D).ToString("0,0.00"), log.TXTTotalAmount.Text)
    End Sub

    Private Shared Sub SelectOnly(list As Telerik.WinControls.UI.RadListControl, value As Object)
        list.ClearSelected()
        list.SelectedValue = value
    End Sub

    <Fact>
    Public Sub EachFilterNarrowsTheSearch()
        Dim log = OpenLog()
        ' Customer 112 keeps only order 102's two lines.
        SelectOnly(log.CustomerIdLB, 112)
        Search(log, BaseOrders)
        Assert.Equal({102, 102}, Ids(log))
        ' Each filter is reset before the next one is set, so every assertion checks one filter
        ' alone against the base orders.
        SelectOnly(log.CustomerIdLB, 0)

        SelectOnly(log.StatusIdLB, 6)
        Search(log, BaseOrders)
        Assert.Equal({103}, Ids(log))
        SelectOnly(log.StatusIdLB, 0)

        SelectOnly(log.ChannelStatusLB, "pending")
        Search(log, BaseOrders)
        Assert.Equal({106, 102, 102}, Ids(log))
        SelectOnly(log.ChannelStatusLB, "--Todos--")

        ' The order type combo is set by value, not through SelectOnly. Setting it back to 0
        ' afterwards undoes the filter.
        log.OrderTypeCB.SelectedValue = 2
        Search(log, BaseOrders)
        Assert.Equal({106}, Ids(log))
        log.OrderTypeCB.SelectedValue = 0

        ' With start and end both three days back, only order 101 falls in the range. Moving the
        ' end a day before the start makes the search show its date message instead of rows.
        log.chb_FilterByDate.Checked = True
        log.DateTimePicker1.Value = Today.AddDays(-3)
        log.DateTimePicker2.Value = Today.AddDays(-3)
        Search(log, BaseOrders)
        Assert.Equal({101}, Ids(log))
        log.DateTimePicker2.Value = Today.AddDays(-4)
        Dim said = Search(log, BaseOrders)
        Assert.Contains(said, Function(t) t.Contains("La fecha final debe ser posterior a la inicial."))
        log.chb_FilterByDate.Checked = False

        ' A reference that matches nothing yields the "Sin resultados" message rather than an
        ' empty grid.
        said = Search(log, "no-such-order")
        Assert.Contains(said, Function(t) t.Contains("Sin resultados en la busqueda"))
    End Sub

    <Fact>
    Public Sub TodosNingunoAndExportWriteTheTickedRowsIntoTheExportFolder()
        Dim log = OpenLog()
        ' The two channel numbers give three rows: 102 twice, then 101.
        Search(log, "2000001234,PA-5550102")
        Assert.Equal({102, 102, 101}, Ids(log))
        GridUi.ClickLink(log.LinkSelectAll)
        Assert.All(log.DataGridView1.Rows.Cast(Of DataGridViewRow)(), Sub(r) Assert.True(CBool(r.Cells("chk").Value)))
        GridUi.ClickLink(log.LinkUnselectAll)
        ' After everything is unticked, only the third row (order 101) is ticked, so the export
        ' must skip unticked rows.
        log.DataGridView1.Rows(2).Cells("chk").Value = True
        ' CreateDirectory returns the existing folder when it is already there, so the snapshot
        ' below always has a folder to list.
        Dim folder = Directory.CreateDirectory(Configuration.ConfigurationManager.AppSettings("ExportFolder")).FullName
        ' The file names and write times are snapshotted so the export's file can be found
        ' afterwards, whether it is new or overwrites one with the same name.
        Dim before = Directory.GetFiles(folder, "bitacora_ventas_*.txt").ToDictionary(Function(f) f, Function(f) File.GetLastWriteTimeUtc(f))
        ' The export is expected to open exactly the export folder and nothing else.
        Dim opened = DesktopUi.Opened(Sub() Ui.WithDialogs(Sub() log.Button5.PerformClick()))
        Assert.Equal({folder}, opened)
        ' Single fails if no file or more than one file changed, which pins the export to one
        ' file.
        Dim written = Directory.GetFiles(folder, "bitacora_ventas_*.txt").Single(Function(f) Not before.ContainsKey(f) OrElse before(f) <> File.GetLastWriteTimeUtc(f))
        Dim lines = File.ReadAllLines(written)
        ' One header line plus one data line, for the single ticked row.
        Assert.Equal(2, lines.Length)
        Assert.StartsWith("chk;count_items;sale_order_id;status_name;", lines(0))
        Assert.StartsWith("True;1;101;Pendiente;ready_to_ship;2000001234;1;AUD-001;", lines(1))
    End Sub
End Class

Public Class SalesLogOrderWindowTests

    ''' <summary>
    ''' Runs an empty search straight after opening, so every seeded order is in the grid and rows
    ''' can be found by sale_order_id.
    ''' </summary>
    Private Shared Function SearchedLog() As BitacoraVentas
        Ui.SignIn()
        ElreVan.My.MyProject.Forms.BitacoraVentas.Dispose()
        Ui.Main.BitacoraDeVentasToolStripMenuItem.PerformClick()
        Dim log = ElreVan.My.MyProject.Forms.BitacoraVentas
        log.SearchTxt.Text = ""
        Ui.WithDialogs(Sub() log.Button3.PerformClick())
        Return log
    End Function

    ''' <summary>
    ''' Double-clicks the order's id cell. The window handed to the callback must be the detail form
    ''' for that same order. Its tab page names are returned comma-joined, so an order showing no
    ''' tabs gives "".
    ''' </summary>
    Private Shared Function TabsShownFor(log As BitacoraVentas, saleOrderId As Integer) As String
        Dim tabs As String = Nothing
        Ui.WithDialogs(Sub() GridUi.DoubleClickCell(log.DataGridView1, GridUi.RowOf(log.DataGridView1, "sale_order_id", saleOrderId), "sale_order_id"),
                       Sub(f)
                           Dim detail = DirectCast(f, SaleOrderDetailForm)
                           Assert.Equal(saleOrderId.ToString(), detail.SaleOrderIdTxt.Text)
                           tabs = String.Join(",", detail.MainTab.TabPages.Cast(Of TabPage)().Select(Function(p) p.Name))
                       End Sub)
        Return tabs
    End Function

    <Fact>
    Public Sub DoubleClickOnTheOrderOpensItsDetailWithOnlyItsTabs()
        Dim log = SearchedLog()
        Assert.Equal("TabPage2", TabsShownFor(log, 103))
        Assert.Equal("TabPage3", TabsShownFor(log, 104))
        Assert.Equal("", TabsShownFor(log, 101))
    End Sub

    <Fact>
    Public Sub DetailWindowChangesThePaymentForm()
        Dim log = SearchedLog()
        ' The payment change is made from inside the detail window's callback, while that window
        ' is still open.
        Ui.WithDialogs(Sub() GridUi.DoubleClickCell(log.DataGridView1, GridUi.RowOf(log.DataGridView1, "sale_order_id", 106), "sale_order_id"),
                       Sub(f)
                           Dim detail = DirectCast(f, SaleOrderDetailForm)
                           detail.ChangePaymentBtn.PerformClick()
                           ' The change-payment window is read through its My.Forms default
                           ' instance, so the button is expected to show that instance.
                           Dim pay = ElreVan.My.MyProject.Forms.SaleOrderDetailChangePayForm
                           Assert.Equal("106", pay.SaleOrderIDTxt.Text)
                           pay.NewPaymentForm.SelectedValue = 4
                           pay.Button1.PerformClick()
                           Assert.Equal("MercadoPago", detail.PaymentNameTxt.Text)
                       End Sub)
        ' Read from the database after the window closes, so this checks the stored payment, not
        ' just the text shown.
        Assert.Equal("4", Ui.Scalar("SELECT payment_id FROM sale_order_header WHERE sale_order_id = 106"))
    End Sub

    <Fact>
    Public Sub QuantityProductAndUserOpenTheirWindowsAndPage()
        Dim log = SearchedLog()
        ' The same row of order 101 is used for three double-clicks. The quantity cell opens the
        ' stock-by-location window, the product_id cell opens the product form, and the user_name
        ' cell opens a web page outside the program.
        Dim row = GridUi.RowOf(log.DataGridView1, "sale_order_id", 101)
        Dim stock As DataTable = Nothing
        Ui.WithDialogs(Sub() GridUi.DoubleClickCell(log.DataGridView1, row, "quantity"),
                       Sub(f) stock = DirectCast(DirectCast(f, WarehouseInventoryListStockLocation).DataGridView1.DataSource, DataTable))
        ' Only the first location row is checked: location A-01-01 with 20 units.
        Assert.Equal("A-01-01", stock.Rows(0)("location_name"))
        Assert.Equal(20, CInt(stock.Rows(0)("quantity")))
        Dim product As String = Nothing
        Ui.WithDialogs(Sub() GridUi.DoubleClickCell(log.DataGridView1, row, "product_id"),
                       Sub(f) product = DirectCast(f, ProductFormfrm).TXTProductID.Text)
        Assert.Equal("1", product)
        Assert.Equal({"https://www.dashboard.example/_dashboard/go/print_purchase_order.html?poid=100"},
                     DesktopUi.Opened(Sub() GridUi.DoubleClickCell(log.DataGridView1, row, "user_name")))
    End Sub
End Class

' Aplicar of the sales log: the carriers' tracking and the Zoho sync, against the service stand-in.
Public Class SalesLogActionTests

    ''' <summary>
    ''' Each call opens a new sales log, searches, ticks every row and picks the action by its item
    ''' text. It then runs Button2 and answers Yes only on windows titled "Aviso" that have a Yes
    ''' button. Ampersands are stripped so a mnemonic "&amp;Yes" still matches.
    ''' </summary>
    Private Shared Function Apply(search As String, action As String) As List(Of String)
        Ui.SignIn()
        ElreVan.My.MyProject.Forms.BitacoraVentas.Dispose()
        Ui.Main.BitacoraDeVentasToolStripMenuItem.PerformClick()
        Dim log = ElreVan.My.MyProject.Forms.BitacoraVentas
        log.SearchTxt.Text = search
        Ui.WithDialogs(Sub() log.Button3.PerformClick())
        GridUi.ClickLink(log.LinkSelectAll)
        log.ActionMerchantCB.SelectedIndex = log.ActionMerchantCB.Items.ToList().FindIndex(Function(i) i.Text = action)
        Return Ui.WithDialogs(Sub() log.Button2.PerformClick(), Sub(f) If f.Text = "Aviso" AndAlso f.Controls.OfType(Of Button)().Any(Function(b) b.Text.Replace("&", "") = "Yes") Then Ui.Click(f, "Yes"))
    End Function

    Private Shared Function CarrierStatus(saleOrderId As Integer) As String
        ' IFNULL turns a missing status into the text 'NULL', so "no status" can be asserted as a
        ' string.
        Return Ui.Scalar("SELECT IFNULL(carrier_shipping_status, 'NULL') FROM sale_order_header WHERE sale_order_id = @p0", saleOrderId)
    End Function

    <Fact>
    Public Sub CarrierStatusIsReadFromEachCarrier()
        ' The three orders use different carriers and are updated in one run; each gets its
        ' carrier's own status wording.
        Dim said = Apply("T7-FEDEX,T7-ESTAFETA,T7-DHL", "EstatusPaqueteria")
        Assert.Contains(said, Function(t) t.Contains("El proceso termino con exito"))
        Assert.Equal("Delivered", CarrierStatus(7001))
        Assert.Equal("ENTREGADO", CarrierStatus(7002))
        Assert.Equal("En reparto", CarrierStatus(7003))
    End Sub

    <Fact>
    Public Sub ANumberTheCarrierDoesntKnowLeavesTheStatus()
        ' The tracking number is unknown to the carrier, so the status stays NULL. The carrier's
        ' not-found reply is still kept in pcg_request, and the newest matching row is read.
        Apply("T7-UNKNOWN", "EstatusPaqueteria")
        Assert.Equal("NULL", CarrierStatus(7004))
        Assert.Contains("TRACKING.TRACKINGNUMBER.NOTFOUND", Ui.Scalar("SELECT response_str FROM pcg_request WHERE source = 'FedexTracking' AND request_str LIKE '%FX999999999%' ORDER BY id DESC LIMIT 1"))
    End Sub

    <Fact>
    Public Sub SyncZohoUpdatesTheSparePartsRecord()
        Apply("CONT-7005", "SyncZoho")
        ' The record is read back from the Zoho form by its container number, and the first
        ' included item's product name is checked.
        Dim record = Newtonsoft.Json.Linq.JObject.Parse(ModelZoho._SearchInZohoForms("order-management-cross-border", "Facturacion_MT_ELT_Report", "Numero_contenedor=CONT-7005"))
        Assert.Equal("Cargador USB-C", CStr(record.SelectToken("included[0].attributes.product_name")))
    End Sub
End Class

Public Class PendingOrdersTests

    <Fact>
    Public Sub PendingOrdersListsTheImportResultsByStatus()
        ' The pending orders window is disposed and reopened the same way as the logs, then
        ' searched with its default status, which must list at least three rows.
        Ui.SignIn()
        ElreVan.My.MyProject.Forms.CatPendingOrders.Dispose()
        Ui.Main.PedidosPendientesToolStripMenuItem.PerformClick()
        Dim pending = ElreVan.My.MyProject.Forms.CatPendingOrders
        Ui.WithDialogs(Sub() pending.Button3.PerformClick())
        Assert.True(pending.DataGridView1.Rows.Count >= 3)
        ' The second status entry is ITEM NOT FOUND. After searching with it, every row's fifth
        ' cell must carry that status, and order 2000001299 must be among them.
        pending.StatusCB.SelectedIndex = 1
        Ui.WithDialogs(Sub() pending.Button3.PerformClick())
        Assert.Equal("ITEM NOT FOUND", pending.StatusCB.SelectedItem.Text)
        Assert.All(pending.DataGridView1.Rows.Cast(Of DataGridViewRow)(), Sub(r) Assert.Equal("ITEM NOT FOUND", r.Cells(4).Value))
        Assert.Contains(pending.DataGridView1.Rows.Cast(Of DataGridViewRow)(), Function(r) CStr(r.Cells(1).Value) = "2000001299")
    End Sub
End Class
