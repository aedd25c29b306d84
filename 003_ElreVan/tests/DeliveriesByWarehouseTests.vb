Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms

' Almacen > Salidas > Salidas x Almacen (WarehouseDeliveryOrderListByWarehouse) as the menu opens it, against the
' orders seeded in 13000-13999 and the Mercado Libre stand-in; printers are the spool folder of the printing stand-in.
Public Class DeliveriesByWarehouseTests

    ''' <summary>
    ''' Signs in, disposes the window's default instance and reopens it from the menu. Each test
    ''' therefore starts with a fresh window instead of an earlier test's search and ticks.
    ''' </summary>
    Private Shared Function OpenWindow() As WarehouseDeliveryOrderListByWarehouse
        Ui.SignIn()
        ElreVan.My.MyProject.Forms.WarehouseDeliveryOrderListByWarehouse.Dispose()
        Ui.Main.SalidasSalidasXAlmacenToolStripMenuItem.PerformClick()
        Return ElreVan.My.MyProject.Forms.WarehouseDeliveryOrderListByWarehouse
    End Function

    ''' <summary>
    ''' Types the order numbers, clicks Button3 to search, and returns the texts of the dialogs the
    ''' search raised.
    ''' </summary>
    Private Shared Function Search(w As WarehouseDeliveryOrderListByWarehouse, text As String) As List(Of String)
        w.SearchTxt.Text = text
        Return Ui.WithDialogs(Sub() w.Button3.PerformClick())
    End Function

    Private Shared Function Ids(w As WarehouseDeliveryOrderListByWarehouse) As List(Of Integer)
        ' Sorted, so the check does not depend on the grid's row order.
        Return w.DataGridView1.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CInt(r.Cells("sale_order_id").Value)).OrderBy(Function(i) i).ToList()
    End Function

    ''' <summary>Searches the orders, ticks them, runs the action with Aplicar (answering Yes) and returns what it said.</summary>
    Private Shared Function Apply(w As WarehouseDeliveryOrderListByWarehouse, action As String, ParamArray orders() As Integer) As List(Of String)
        ' Searching for exactly these orders first means the grid holds only them.
        Search(w, String.Join(",", orders))
        For Each row As DataGridViewRow In w.DataGridView1.Rows
            ' Ticks every listed order and unticks any other row.
            row.Cells("chk").Value = orders.Contains(CInt(row.Cells("sale_order_id").Value))
        Next
        w.ActionMerchantCB.SelectedValue = action
        ' Button2 runs the chosen action. The handler answers Yes on any dialog that has a Yes
        ' button, after removing the mnemonic & from each caption.
        Return Ui.WithDialogs(Sub() w.Button2.PerformClick(),
                              Sub(f)
                                  If Ui.AllControls(f).OfType(Of Button)().Any(Function(b) b.Text.Replace("&", "") = "Yes") Then Ui.Click(f, "Yes")
                              End Sub)
    End Function

    Private Shared Function Logged() As List(Of String)
        ' Reads the log window's default instance, joining each row's order, status and detail
        ' with spaces, e.g. "13001 OK Guia impresa correctamente".
        Return ElreVan.My.MyProject.Forms.WarehouseDeliveryOrderListLog.DataGridView1.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(0).Value & " " & r.Cells(1).Value & " " & r.Cells(2).Value)).ToList()
    End Function

    Private Shared ReadOnly Property Spool As String
        Get
            ' CreateDirectory returns the folder whether or not it already existed, so GetFiles
            ' never meets a missing folder.
            Return Directory.CreateDirectory(Configuration.ConfigurationManager.AppSettings("PrintSpoolFolder")).FullName
        End Get
    End Property

    ''' <summary>Runs step and returns the print jobs it left in the spool: printer → the PDF printed (the job's copy).</summary>
    Private Shared Function Printed(stepToRun As Action) As List(Of KeyValuePair(Of String, String))
        ' Jobs already in the spool are noted first, so only the jobs the step leaves are
        ' returned.
        Dim before = Directory.GetFiles(Spool, "*.job").ToList()
        stepToRun()
        ' New job files are sorted by name; the tests read index 0 as the picking list and index 1
        ' as the label.
        Return Directory.GetFiles(Spool, "*.job").Except(before).OrderBy(Function(f) f).Select(Function(job)
            Dim lines = File.ReadAllLines(job)
            ' "printer=" is 8 characters and "document=" is 9, so Substring keeps only the value,
            ' and the document keeps only its file name. Example: a job line
            ' "printer=ZebraAlmacen" gives the key ZebraAlmacen.
            Return New KeyValuePair(Of String, String)(lines.First(Function(l) l.StartsWith("printer=")).Substring(8),
                                                      Path.GetFileName(lines.First(Function(l) l.StartsWith("document=")).Substring(9)))
        End Function).ToList()
    End Function

    Private Shared Function PagesOf(pdf As String) As Integer
        ' Opens the PDF with iTextSharp and returns its page count.
        Return New iTextSharp.text.pdf.PdfReader(pdf).NumberOfPages
    End Function

    Private Shared Sub Raise(control As Control, method As String, args As EventArgs)
        ' Calls the control's protected On… method by reflection, so its handlers run as they
        ' would for user input, e.g. OnKeyPress with Enter in the search box.
        control.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {args})
    End Sub

    <Fact>
    Public Sub SearchListsTheOrdersOfTheUsersWarehouse()
        Dim w = OpenWindow()
        ' The user's warehouse list holds a single entry, ELNOREN.
        Assert.Equal(1, w.WarehouseIdCB.Items.Count)
        Assert.Equal("ELNOREN", w.WarehouseIdCB.Text)
        ' Aplicar stays disabled until an action is chosen.
        Assert.False(w.Button2.Enabled)
        w.ActionMerchantCB.SelectedValue = "Embarcado"
        Assert.True(w.Button2.Enabled)

        ' 13006 stands in a location of another warehouse. Enter in the search box searches.
        w.SearchTxt.Text = "13001,13004,13006"
        Ui.WithDialogs(Sub() Raise(w.SearchTxt, "OnKeyPress", New KeyPressEventArgs(ChrW(Keys.Enter))))
        ' 13006 is left out because its location belongs to another warehouse.
        Assert.Equal({13001, 13004}, Ids(w))

        Dim kit = w.DataGridView1.Rows(GridUi.RowOf(w.DataGridView1, "sale_order_id", 13004))
        Dim shown = kit.Cells("count_items").FormattedValue
        ' The kit order's SKU cell is tinted beige.
        Assert.Equal(Drawing.Color.Beige, kit.Cells("seller_sku").Style.BackColor)

        ' Select all ticks every row; unselect all clears every tick.
        GridUi.ClickLink(w.LinkSelectAll)
        Assert.All(w.DataGridView1.Rows.Cast(Of DataGridViewRow)(), Sub(r) Assert.True(CBool(r.Cells("chk").Value)))
        GridUi.ClickLink(w.LinkUnselectAll)
        Assert.All(w.DataGridView1.Rows.Cast(Of DataGridViewRow)(), Sub(r) Assert.False(CBool(r.Cells("chk").Value)))
    End Sub

    <Fact>
    Public Sub DoubleClickOpensTheOrderAndExportWritesTheTickedRows()
        Dim w = OpenWindow()
        Search(w, "13001,13004")
        Dim opened As String = Nothing
        ' The double-click opens SaleOrderDetailForm as a dialog, and the handler reads its order
        ' id, SKU and tab page names while it is open.
        Ui.WithDialogs(Sub() GridUi.DoubleClickCell(w.DataGridView1, GridUi.RowOf(w.DataGridView1, "sale_order_id", 13004), "sale_order_id"),
                       Sub(f)
                           Dim detail = DirectCast(f, SaleOrderDetailForm)
                           opened = detail.SaleOrderIdTxt.Text & " " & detail.SellerSkuTxt.Text & " " & String.Join(",", detail.MainTab.TabPages.Cast(Of TabPage)().Select(Function(p) p.Name))
                       End Sub)
        ' TabPage2 is the only tab left on the detail form.
        Assert.Equal("13004 KIT-13010 TabPage2", opened)

        ' Only 13001 is ticked, so the export should hold one data row.
        w.DataGridView1.Rows(GridUi.RowOf(w.DataGridView1, "sale_order_id", 13001)).Cells("chk").Value = True
        Dim folder = Directory.CreateDirectory(Configuration.ConfigurationManager.AppSettings("ExportFolder")).FullName
        ' Write times are noted too, so an existing file of the same name that the export
        ' overwrites still counts as written.
        Dim before = Directory.GetFiles(folder, "salidas_almacen_*.txt").ToDictionary(Function(f) f, Function(f) File.GetLastWriteTimeUtc(f))
        ' Button5 writes the export and opens the export folder.
        Assert.Equal({folder}, DesktopUi.Opened(Sub() Ui.WithDialogs(Sub() w.Button5.PerformClick())))
        ' Exactly one file must be new or changed.
        Dim written = Directory.GetFiles(folder, "salidas_almacen_*.txt").Single(Function(f) Not before.ContainsKey(f) OrElse before(f) <> File.GetLastWriteTimeUtc(f))
        Dim lines = File.ReadAllLines(written)
        ' The file holds the header line and the single ticked row; the unticked 13004 is left
        ' out.
        Assert.Equal(2, lines.Length)
        ' Fields are semicolon-separated, with the grid's column names first, chk included.
        Assert.StartsWith("chk;count_items;sale_order_id;status_name;shipping_status;reference_order_number;", lines(0))
        Assert.StartsWith("True;1;13001;Asignado;ready_to_ship;2000013001;1;AUD-001;", lines(1))
    End Sub

    <Fact>
    Public Sub ImprimirGuiaRecordsAndPrintsThePickingListThenTheStoredLabel()
        Dim w = OpenWindow()
        Dim jobs = Printed(Sub() Apply(w, "ImprimirGuia", 13001))
        ' The new picking batch name ends with the day in yyMMdd form.
        Dim batch = Ui.Scalar("SELECT batch FROM picking_list WHERE sale_order_id = 13001")
        Assert.EndsWith(Now.ToString("yyMMdd"), batch)
        ' Two jobs are printed: the batch's picking list, then the label.
        Assert.Equal(2, jobs.Count)
        Assert.Equal("picking_list_" & batch & "_0.pdf", jobs(0).Value)
        ' The label: Mercado Libre FedEx prints on the label printer (LABEL_PRINT_ML_FEDEX), first page (PRINT_RANGE_FEDEX).
        Assert.Equal(New KeyValuePair(Of String, String)("ZebraAlmacen", "13001_imp.pdf"), jobs(1))
        ' Printing moves the detail to status 7 and adds one status-7 tracking row.
        Assert.Equal("7", Ui.Scalar("SELECT sale_order_status_id FROM sale_order_detail WHERE sale_order_detail_id = 13001"))
        Assert.Equal("1", Ui.Scalar("SELECT COUNT(*) FROM sale_order_tracking WHERE sale_order_id = 13001 AND sale_order_status_id = 7"))
        ' The log holds a single OK line for the order.
        Assert.Equal({"13001 OK Guia impresa correctamente"}, Logged())
    End Sub

    <Fact>
    Public Sub AnOrderAlreadyOnAPickingListIsLoggedAndStillPrinted()
        Dim w = OpenWindow()
        Dim jobs = Printed(Sub() Apply(w, "ImprimirGuia", 13003))
        ' 13003 stays only on batch P13003; printing does not add it to a new batch.
        Assert.Equal("P13003", Ui.Scalar("SELECT GROUP_CONCAT(batch) FROM picking_list WHERE sale_order_id = 13003"))
        ' No order joined the new batch, so no picking list is printed: only the label.
        Assert.Equal({"13003_imp.pdf"}, jobs.Select(Function(j) j.Value))
        ' The log records the picking conflict first and the printed label after it.
        Assert.Equal({"13003 ERROR Pedido en otro Picking List", "13003 OK Guia impresa correctamente"}, Logged())
        Assert.Equal("7", Ui.Scalar("SELECT sale_order_status_id FROM sale_order_detail WHERE sale_order_detail_id = 13003"))
    End Sub

    <Fact>
    Public Sub AKitOrdersPickingListTakesItsComponents()
        Dim w = OpenWindow()
        Dim jobs = Printed(Sub() Apply(w, "ImprimirGuia", 13004))
        Dim batch = Ui.Scalar("SELECT batch FROM picking_list WHERE sale_order_id = 13004")
        ' Two kits of two cables and a speaker each.
        Assert.Equal("CMP-13011:4,CMP-13012:2", Ui.Scalar("SELECT GROUP_CONCAT(CONCAT(seller_sku, ':', kit_qty) ORDER BY seller_sku) FROM mu_v_picking_list_info WHERE batch = @p0", batch))
        ' The batch's picking list prints before the label.
        Assert.Equal("picking_list_" & batch & "_0.pdf", jobs(0).Value)
        ' An Estafeta label prints on the laser printer (LABEL_PRINT_ML_ESTAFETA), not on the label printer.
        Assert.Equal("13004_imp.pdf", jobs(1).Value)
        Assert.NotEqual("ZebraAlmacen", jobs(1).Key)
        Assert.Equal({"13004 OK Guia impresa correctamente"}, Logged())
    End Sub

    <Fact>
    Public Sub ReImprimeGuiaDownloadsALabelNotStoredFromTheChannel()
        Dim w = OpenWindow()
        Dim jobs = Printed(Sub() Apply(w, "ReImprimeGuia", 13002))
        ' A reprint puts the order on no picking list.
        Assert.Equal("0", Ui.Scalar("SELECT COUNT(*) FROM picking_list WHERE sale_order_id = 13002"))
        Assert.Equal({"13002_imp.pdf"}, jobs.Select(Function(j) j.Value))
        ' Mercado Libre's label for shipment 41300002 is now the order's stored label.
        Dim stored = Ui.Scalar("SELECT tracking_base64 FROM sale_order_tracking_number WHERE sale_order_id = 13002")
        ' The first 4 bytes of the decoded label are "%PDF", the header every PDF file starts
        ' with.
        Assert.StartsWith("%PDF", Text.Encoding.ASCII.GetString(Convert.FromBase64String(stored), 0, 4))
        Assert.Equal("7", Ui.Scalar("SELECT sale_order_status_id FROM sale_order_detail WHERE sale_order_detail_id = 13002"))
    End Sub

    <Fact>
    Public Sub AMultiLabelOrdersLabelsAreMergedIntoOneDocument()
        Dim w = OpenWindow()
        Dim jobs = Printed(Sub() Apply(w, "ReImprimeGuia", 13005))
        ' The order's labels print as a single job.
        Assert.Equal({"13005_imp.pdf"}, jobs.Select(Function(j) j.Value))
        ' Each spooled copy is paired with its job file by extension; the newest copy whose job
        ' names 13005_imp.pdf is taken.
        Dim copy = Directory.GetFiles(Spool, "*.pdf").OrderBy(Function(f) f).Last(Function(f) File.ReadAllText(Path.ChangeExtension(f, ".job")).Contains("13005_imp.pdf"))
        ' The merged document has two pages, one per label.
        Assert.Equal(2, PagesOf(copy))
        ' Both labels' barcodes were read as the order's tracking numbers.
        Assert.Equal("FX1300051,FX1300052", Ui.Scalar("SELECT GROUP_CONCAT(tracking_number ORDER BY tracking_number) FROM shipping_label_info WHERE sale_order_id = 13005"))
        ' Already printed (7): the status stays, the reprint is recorded.
        Assert.Equal("7", Ui.Scalar("SELECT sale_order_status_id FROM sale_order_detail WHERE sale_order_detail_id = 13005"))
        Assert.Equal("1", Ui.Scalar("SELECT COUNT(*) FROM sale_order_tracking WHERE sale_order_id = 13005 AND sale_order_status_id = 7"))
    End Sub

    <Fact>
    Public Sub DescargarGuiaSavesTheLabelAndOpensTheFolder()
        Dim w = OpenWindow()
        Dim guias = Path.Combine(Configuration.ConfigurationManager.AppSettings("ExportFolder"), "guias")
        ' Deleting any earlier file ensures the page count below checks a new download;
        ' File.Delete does nothing when the file is absent.
        File.Delete(Path.Combine(guias, "13009.pdf"))
        Dim said As List(Of String) = Nothing
        ' said is captured inside the step that DesktopUi.Opened runs.
        Dim opened = DesktopUi.Opened(Sub() said = Apply(w, "DescargarGuia", 13009))
        ' Paths are compared in full form, because the configured folder may be relative.
        Assert.Equal({Path.GetFullPath(guias)}, opened.Select(Function(f) Path.GetFullPath(f)))
        Assert.Contains(said, Function(t) t.Contains("El proceso termino con exito"))
        Assert.Equal(1, PagesOf(Path.Combine(guias, "13009.pdf")))
        ' Downloading a label leaves the detail at status 6.
        Assert.Equal("6", Ui.Scalar("SELECT sale_order_status_id FROM sale_order_detail WHERE sale_order_detail_id = 13009"))
    End Sub

    <Fact>
    Public Sub DescargarGuiaTakesAClaroshopLabelFromClaroShop()
        Dim w = OpenWindow()
        Dim said = Apply(w, "DescargarGuia", 14601)
        Assert.Contains(said, Function(t) t.Contains("El proceso termino con exito"))
        ' The newest stored label is taken, since an order can have several.
        Dim stored = Ui.Scalar("SELECT tracking_base64 FROM sale_order_tracking_number WHERE sale_order_id = 14601 ORDER BY date_created DESC LIMIT 1")
        Assert.StartsWith("%PDF-", Text.Encoding.ASCII.GetString(Convert.FromBase64String(stored)))
        ' The label is also saved in the guias folder under the order number.
        Assert.Equal(1, PagesOf(Path.Combine(Configuration.ConfigurationManager.AppSettings("ExportFolder"), "guias", "14601.pdf")))
    End Sub

    <Fact>
    Public Sub EntregadoMarksTheOrderDelivered()
        Dim w = OpenWindow()
        Apply(w, "Entregado", 13007)
        ' Entregado sets status 12 and records one status-12 tracking row.
        Assert.Equal("12", Ui.Scalar("SELECT sale_order_status_id FROM sale_order_detail WHERE sale_order_detail_id = 13007"))
        Assert.Equal("1", Ui.Scalar("SELECT COUNT(*) FROM sale_order_tracking WHERE sale_order_id = 13007 AND sale_order_status_id = 12"))
    End Sub

    <Fact>
    Public Sub EmbarcadoMarksTheOrderShipped()
        Dim w = OpenWindow()
        Apply(w, "Embarcado", 13008)
        ' Embarcado sets status 11.
        Assert.Equal("11", Ui.Scalar("SELECT sale_order_status_id FROM sale_order_detail WHERE sale_order_detail_id = 13008"))
        ' A new search reloads the grid, which then shows a shipping date for the order.
        Search(w, "13008")
        Assert.NotEqual("", w.DataGridView1.Rows(0).Cells("date_shipped").Value.ToString)
    End Sub

    <Fact>
    Public Sub EstatusPaqueteriaStoresEachCarriersStatus()
        Dim w = OpenWindow()
        ' One run covers two orders with different carriers, and each order gets its own carrier's
        ' status in carrier_shipping_status.
        Dim said = Apply(w, "EstatusPaqueteria", 13010, 13011)
        Assert.Contains(said, Function(t) t.Contains("El proceso termino con exito"))
        ' FedEx answers for its number; DHL through SrEnvios.
        Assert.Equal("Delivered", Ui.Scalar("SELECT carrier_shipping_status FROM sale_order_header WHERE sale_order_id = 13010"))
        Assert.Equal("Entregado", Ui.Scalar("SELECT carrier_shipping_status FROM sale_order_header WHERE sale_order_id = 13011"))
    End Sub
End Class
