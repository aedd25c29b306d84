Imports System.Threading
Imports System.Windows.Forms

' Shipping, warranty and return labels and tracking history, from the order detail window as the sales
' log opens it (Bitacoras > Bitacora Ventas, double-click on the order id), against the carriers' stand-ins.
Public Class ShippingTests

    ''' <summary>Opens order id's detail window from the sales log and runs act on it while it is shown.</summary>
    Private Shared Sub OnOrder(id As Integer, act As Action(Of SaleOrderDetailForm))
        Ui.SignIn()
        ' Disposing the default instance makes the next access build a new one, so the menu click
        ' below opens a sales log with an empty search and grid rather than one left by an earlier
        ' test.
        ElreVan.My.MyProject.Forms.BitacoraVentas.Dispose()
        Ui.Main.BitacoraDeVentasToolStripMenuItem.PerformClick()
        ' This is read after the click, so it is the instance that the menu item opened.
        Dim log = ElreVan.My.MyProject.Forms.BitacoraVentas
        ' The search text is the order id with the SHIP- prefix. Button3 then fills DataGridView1,
        ' and WithDialogs closes any message box that the search raises.
        log.SearchTxt.Text = "SHIP-" & id
        Ui.WithDialogs(Sub() log.Button3.PerformClick())
        ' RowOf takes the first row whose sale_order_id matches, and First throws if the order is
        ' not listed. WithDialogs only sees modal forms, so act runs only when the double click
        ' opens SaleOrderDetailForm modally. Any other modal window is closed unanswered.
        Ui.WithDialogs(Sub() GridUi.DoubleClickCell(log.DataGridView1, GridUi.RowOf(log.DataGridView1, "sale_order_id", id), "sale_order_id"),
                       Sub(f) If TypeOf f Is SaleOrderDetailForm Then act(DirectCast(f, SaleOrderDetailForm)))
        ' Disposed, it lets go of the windows it owns: Mono lays an owner out again when it finalizes an owned
        ' window, which fails at the end of the run once the owner's fonts are gone.
        ElreVan.My.MyProject.Forms.SaleOrderDetailForm.Dispose()
    End Sub

    ''' <summary>Clicks a label window's button and pumps messages until the window enables it again; returns the dialogs' texts.</summary>
    Private Shared Function ClickAndWait(button As Telerik.WinControls.UI.RadButton) As List(Of String)
        ' The click and the wait both run inside WithDialogs. Message boxes raised while the
        ' window works are therefore recorded and closed instead of blocking the loop.
        Return Ui.WithDialogs(Sub()
                                  button.PerformClick()
                                  ' The loop ends as soon as the button is enabled again or 30
                                  ' seconds pass. A button that stays enabled after the click ends
                                  ' the wait at once.
                                  Dim until = Now.AddSeconds(30)
                                  Do While Not button.Enabled AndAlso Now < until
                                      ' DoEvents lets the WithDialogs timer fire and the window's
                                      ' own callbacks finish. The 20 ms sleep keeps the loop from
                                      ' spinning, so it makes at most about 1,500 passes.
                                      Application.DoEvents()
                                      Thread.Sleep(20)
                                  Loop
                              End Sub)
    End Function

    Private Shared Function Rows(grid As DataGridView) As List(Of DataGridViewRow)
        ' Copies the rows in index order so LINQ queries can run over them.
        Return grid.Rows.Cast(Of DataGridViewRow)().ToList()
    End Function

    Private Shared Sub Tick(grid As DataGridView, provider As String)
        ' Sets chk on the first row whose provider cell equals provider exactly, with case
        ' counting. First throws if that provider was not quoted, and the test stops there.
        Rows(grid).First(Function(r) CStr(r.Cells("provider").Value) = provider).Cells("chk").Value = True
    End Sub

    ''' <summary>The label document stored for the order under tracking, as text (a PDF is decoded).</summary>
    Private Shared Function Document(id As Integer, tracking As String) As String
        ' Parameters bind by position, as Scalar names them: @p0 is id and @p1 is tracking.
        Dim stored = Ui.Scalar("SELECT tracking_base64 FROM sale_order_tracking_number WHERE sale_order_id = @p0 AND tracking_number = @p1", id, tracking)
        ' A value starting with ^XA is ZPL text and is returned as stored. Anything else is
        ' base64-decoded and read as ISO-8859-1, which maps each byte to one character. A PDF's
        ' binary bytes survive this, so its %PDF- header and plain text can be searched.
        Return If(stored.StartsWith("^XA"), stored, Text.Encoding.GetEncoding("ISO-8859-1").GetString(Convert.FromBase64String(stored)))
    End Function

    ''' <summary>Runs act on the shipping label window of order id, quoted.</summary>
    Private Shared Sub OnQuotedShippingLabel(id As Integer, act As Action(Of ShippmentList, List(Of String)))
        OnOrder(id, Sub(detail)
                        ' The label window is read from its default instance after the click
                        ' returns.
                        detail.ShippingLabelBtn.PerformClick()
                        Dim list = ElreVan.My.MyProject.Forms.ShippmentList
                        ' Confirms that the window was opened for this order and not for a
                        ' previous one.
                        Assert.Equal(id.ToString(), list.SaleOrderIdLbl.Text)
                        ' Button1 quotes. The dialog texts it raised, such as a missing-field
                        ' notice, reach act as its second argument.
                        act(list, ClickAndWait(list.Button1))
                        ' Disposed inside the detail window's handler, so the next test's access
                        ' builds a fresh label window.
                        list.Dispose()
                    End Sub)
    End Sub

    ''' <summary>
    ''' Cotizar lists the rates of IEnviame (whose carriers include FedEx, Estafeta, HandU, iEnvios and WSP),
    ''' RedPack and 99Minutos; Crear Guia on the ticked one records the carrier's label (a PDF; WSP's is ZPL)
    ''' under its tracking number, the order's tracking number (WSP's dispatch number) and the cost line.
    ''' </summary>
    <Theory>
    <InlineData(11001, "CHILEXPRESS")>
    <InlineData(11002, "FEDEX")>
    <InlineData(11003, "ESTAFETA")>
    <InlineData(11004, "HANDU")>
    <InlineData(11005, "IENVIOS")>
    <InlineData(11006, "REDPACK MKZ")>
    <InlineData(11007, "99Min")>
    <InlineData(11008, "WSP")>
    Public Sub ShippingLabelOfEachCarrier(id As Integer, provider As String)
        ' Filled inside the callback and checked only after OnOrder returns and the windows are
        ' gone.
        Dim said As List(Of String) = Nothing
        OnQuotedShippingLabel(id, Sub(list, quoted)
                                      Tick(list.DataGridViewSrEnvios, provider)
                                      ' Waits for btnCreateLabel to be enabled again and keeps
                                      ' every message box text raised meanwhile.
                                      said = ClickAndWait(list.btnCreateLabel)
                                  End Sub)
        Assert.Contains(said, Function(t) t.Contains("Se creo correctamente la guia para este pedido"))
        ' shipment_type 1 is the shipping label row. The warranty test reads type 3 from the same
        ' table.
        Dim tracking = Ui.Scalar("SELECT tracking_number FROM shipping_label_info WHERE sale_order_id = @p0 AND shipment_type = 1", id)
        Dim header = Ui.Scalar("SELECT tracking_number FROM sale_order_header WHERE sale_order_id = @p0", id)
        ' For WSP the header's dispatch number begins with the label's tracking number, so only a
        ' prefix match is checked. Every other provider stores the same number in both tables.
        If provider = "WSP" Then
            Assert.StartsWith(header, tracking)
            Assert.StartsWith("^XA", Document(id, tracking))
        Else
            Assert.Equal(tracking, header)
            Assert.StartsWith("%PDF-", Document(id, tracking))
        End If
        ' The tracking number must appear in the label's text. For a PDF this works because
        ' Document decodes it byte for byte.
        Assert.Contains(tracking, Document(id, tracking))
    End Sub

    <Fact>
    Public Sub CotizarListsEachCarriersRatesAndMarksTheCheapest()
        Dim providers As List(Of String) = Nothing
        Dim green As List(Of Decimal) = Nothing
        Dim prices As List(Of Decimal) = Nothing
        Dim title As String = Nothing
        OnQuotedShippingLabel(11010, Sub(list, quoted)
                                         Dim all = Rows(list.DataGridViewSrEnvios)
                                         ' Distinct collapses a provider that quotes several
                                         ' services into one name.
                                         providers = all.Select(Function(r) CStr(r.Cells("provider").Value)).Distinct().ToList()
                                         prices = all.Select(Function(r) CDec(r.Cells("total_pricing").Value)).ToList()
                                         ' Rows painted LightGreen are the ones marked cheapest,
                                         ' and their totals are kept for the last check.
                                         green = all.Where(Function(r) r.DefaultCellStyle.BackColor = Drawing.Color.LightGreen).Select(Function(r) CDec(r.Cells("total_pricing").Value)).ToList()
                                         title = list.GroupBox2.Text
                                     End Sub)
        ' RedPack's express service (the one quoted), 99Minutos' two active delivery types (co2_free is off) and
        ' Enviame's six carriers.
        Assert.Equal({"REDPACK MKZ", "99Min", "CHILEXPRESS", "FEDEX", "ESTAFETA", "HANDU", "IENVIOS", "WSP"}.OrderBy(Function(p) p), providers.OrderBy(Function(p) p))
        ' This counts rows, not providers: 1 + 2 + 6 = 9 rows against 8 distinct names.
        Assert.Equal("Resultados: 9", title)
        ' Exactly one row is green, and its total equals the lowest of all totals.
        Assert.Equal({prices.Min()}, green)
    End Sub

    <Fact>
    Public Sub RefusedLabelsRecordNothing()
        ' FedEx refuses a recipient without a postal code.
        Dim said As List(Of String) = Nothing
        ' The quote already warns about the postal code, yet the row is still listed and can be
        ' ticked.
        OnQuotedShippingLabel(11021, Sub(list, quoted)
                                         Assert.Contains(quoted, Function(t) t.Contains("Complete campo Codigo Postal"))
                                         Tick(list.DataGridViewSrEnvios, "FEDEX")
                                         said = ClickAndWait(list.btnCreateLabel)
                                     End Sub)
        ' The carrier's refusal text is carried through to the message box.
        Assert.Contains(said, Function(t) t.Contains("No se pudo crear Lormelix-Fedex: Recipient Postal Code is required."))
        ' A failed creation writes no tracking row.
        Assert.Equal("0", Ui.Scalar("SELECT COUNT(*) FROM sale_order_tracking_number WHERE sale_order_id = 11021"))
        ' The request is still logged. This table's sale_order_id is compared as text, and only
        ' the newest row by id is checked.
        Assert.Equal("Merch Fedex", Ui.Scalar("SELECT source FROM pcg_request WHERE sale_order_id = '11021' ORDER BY id DESC LIMIT 1"))

        ' An order already flagged as labelled gets no second label.
        OnQuotedShippingLabel(11022, Sub(list, quoted)
                                         ' 11022's header already holds a tracking number before
                                         ' the click.
                                         Tick(list.DataGridViewSrEnvios, "CHILEXPRESS")
                                         said = ClickAndWait(list.btnCreateLabel)
                                     End Sub)
        Assert.Contains(said, Function(t) t.Contains("Ya se creo una guia previamente para este pedido: 11022"))
        ' The refusal adds no tracking row, and the next line shows the header's number unchanged.
        Assert.Equal("0", Ui.Scalar("SELECT COUNT(*) FROM sale_order_tracking_number WHERE sale_order_id = 11022"))
        Assert.Equal("DONE11022", Ui.Scalar("SELECT tracking_number FROM sale_order_header WHERE sale_order_id = 11022"))
    End Sub

    <Fact>
    Public Sub OrderWithoutAddressIsNotQuotedByAddressNorLabelled()
        Dim providers As List(Of String) = Nothing
        Dim said As List(Of String) = Nothing
        ' Without a street, the quote reports the missing field, and only the place-based quotes
        ' are listed.
        OnQuotedShippingLabel(11020, Sub(list, quoted)
                                         Assert.Contains(quoted, Function(t) t.Contains("Complete campo Calle"))
                                         ' Provider names are collected before ticking, so the
                                         ' check sees exactly what was quoted.
                                         providers = Rows(list.DataGridViewSrEnvios).Select(Function(r) CStr(r.Cells("provider").Value)).ToList()
                                         Tick(list.DataGridViewSrEnvios, "WSP")
                                         said = ClickAndWait(list.btnCreateLabel)
                                     End Sub)
        ' 99Minutos and RedPack quote an address; Enviame quotes by place.
        Assert.DoesNotContain("99Min", providers)
        Assert.DoesNotContain("REDPACK MKZ", providers)
        Assert.Contains("WSP", providers)
        ' Creation is refused as an incomplete address, and the next line shows that nothing was
        ' stored.
        Assert.Contains(said, Function(t) t.Contains("Direccion Incompleta"))
        Assert.Equal("0", Ui.Scalar("SELECT COUNT(*) FROM sale_order_tracking_number WHERE sale_order_id = 11020"))
    End Sub

    <Fact>
    Public Sub WarrantyLabelIsMadeThroughEnviameAndListedInTheDetailWindow()
        Dim listed As List(Of String) = Nothing
        Dim said As List(Of String) = Nothing
        ' The warranty window opens from the same detail window as the shipping label.
        OnOrder(11011, Sub(detail)
                           detail.WarrantyLabelBtn.PerformClick()
                           Dim warranty = ElreVan.My.MyProject.Forms.ShipmentWarranty
                           ' The weight field is already 0.3 before any quote is made.
                           Assert.Equal(0.3D, CDec(warranty.WarrantyWeightTxt.Text))
                           ' Button1 quotes; its dialog texts are not checked here.
                           ClickAndWait(warranty.Button1)
                           Tick(warranty.DataGridViewSrEnvios, "FEDEX")
                           said = ClickAndWait(warranty.btnCreateLabel)
                           ' After a warranty label is made, the window closes itself, and the
                           ' detail window shows the carrier and switches its label list to
                           ' warranty labels.
                           Assert.True(warranty.IsDisposed)
                           Assert.Equal("FEDEX", detail.CarrierTxt.Text)
                           Assert.Equal("Guias de Garantia", detail.LabelsBox.Text)
                           listed = Rows(detail.LabelsGrid).Select(Function(r) CStr(r.Cells("tracking_number").Value)).ToList()
                       End Sub)
        Assert.Contains(said, Function(t) t.Contains("Se creo correctamente la guia para este pedido: 11011."))
        ' Warranty tracking numbers are kept in sale_order_warranty, not in the order header.
        Dim tracking = Ui.Scalar("SELECT tracking_number FROM sale_order_warranty WHERE sale_order_id = 11011")
        Assert.Equal({tracking}, listed)
        ' shipment_type 3 marks the warranty row in shipping_label_info.
        Assert.Equal("FEDEX", Ui.Scalar("SELECT carrier_name FROM shipping_label_info WHERE sale_order_id = 11011 AND shipment_type = 3"))
        Assert.StartsWith("%PDF-", Document(11011, tracking))
        ' The order keeps its shipping label.
        Assert.Equal("FWD11011", Ui.Scalar("SELECT tracking_number FROM sale_order_header WHERE sale_order_id = 11011"))
    End Sub

    <Fact>
    Public Sub ReturnLabelIsRecordedAsAReturnAndListedInTheDetailWindow()
        Dim listed As List(Of String) = Nothing
        OnOrder(11012, Sub(detail)
                           detail.ReturnLabelBtn.PerformClick()
                           Dim returns = ElreVan.My.MyProject.Forms.ShippmentReturnList
                           ' Quotes first, since create works on the ticked quote row.
                           ClickAndWait(returns.Button1)
                           Tick(returns.DataGridViewSrEnvios, "ESTAFETA")
                           ClickAndWait(returns.btnCreateLabel)
                           ' After a return label, the detail window's list shows return labels
                           ' instead.
                           Assert.Equal("Guias de Retorno", detail.LabelsBox.Text)
                           listed = Rows(detail.LabelsGrid).Select(Function(r) CStr(r.Cells("tracking_number").Value)).ToList()
                       End Sub)
        ' The return's tracking number lives in return_detail, reached through return_header by
        ' order id.
        Dim tracking = Ui.Scalar("SELECT d.trackingNumber_return FROM return_header h JOIN return_detail d ON d.id_return = h.id WHERE h.sale_order_id = 11012")
        Assert.Equal({tracking}, listed)
        ' The return's forward number is the order's existing shipping number, which the header
        ' keeps.
        Assert.Equal("FWD11012", Ui.Scalar("SELECT d.trackingNumber_forward FROM return_header h JOIN return_detail d ON d.id_return = h.id WHERE h.sale_order_id = 11012"))
        Assert.Equal("ESTAFETA", Ui.Scalar("SELECT d.carrierName_return FROM return_header h JOIN return_detail d ON d.id_return = h.id WHERE h.sale_order_id = 11012"))
        Assert.StartsWith("%PDF-", Document(11012, tracking))
        Assert.Equal("FWD11012", Ui.Scalar("SELECT tracking_number FROM sale_order_header WHERE sale_order_id = 11012"))
    End Sub

    <Fact>
    Public Sub TrackingShowsTheHistoryOfTheShownTrackingNumber()
        Dim statuses As List(Of String) = Nothing
        OnOrder(11013, Sub(detail)
                           ' The tracking window reads the history of the number shown in this
                           ' field.
                           Assert.Equal("TRK11013", detail.TrackingNumberTxt.Text)
                           detail.TrackingBtn.PerformClick()
                           Dim tracking = ElreVan.My.MyProject.Forms.ShimppmentTracking
                           ' Statuses are read in grid row order, and the expected list starts
                           ' with the latest state.
                           statuses = Rows(tracking.DataGridView1).Select(Function(r) CStr(r.Cells("status_name").Value)).ToList()
                           ' Opened without WithDialogs, so it is disposed here before the detail
                           ' window closes.
                           tracking.Dispose()
                       End Sub)
        Assert.Equal({"Entregado", "En transito", "Recolectado"}, statuses)
    End Sub
End Class
