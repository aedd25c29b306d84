Imports System.IO
Imports System.Windows.Forms
Imports OfficeOpenXml

' Bulk loads from the menu: Ventas > Carga Masiva de Ordenes and Almacen > Salidas > Carga Fulfilmet WM, each
' fed a workbook that the test writes, the file dialog answered with its path and every message box with Yes/OK.
Public Class BulkLoadTests
    Implements IDisposable

    ''' <summary>
    ''' Returns the default MDIParent1 instance from My.Forms. Abre signs into, shows and clears
    ''' this same main window, and the casts in CargaOrdenes and CargaWalmart read their forms from
    ''' it.
    ''' </summary>
    Private Shared ReadOnly Property Main As MDIParent1
        Get
            Return ElreVan.My.MyProject.Forms.MDIParent1
        End Get
    End Property

    ''' <summary>
    ''' Holds the text of each message box the timer answered, in the order they were answered.
    ''' Pulsa waits on its count, and the tests read the last entry, or the only one after
    ''' CargaWalmart clears the list.
    ''' </summary>
    Private ReadOnly mensajes As New List(Of String)
    ''' <summary>
    ''' Holds the path of the workbook that the timer types into the file dialog. CargaOrdenes and
    ''' CargaWalmart set it before opening the form, because the dialog appears during the button
    ''' click.
    ''' </summary>
    Private archivo As String
    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread, also inside the modal loop that ShowDialog
    ''' runs. It can therefore close dialogs while PerformClick is still blocked waiting on them; it
    ''' checks every 100 ms.
    ''' </summary>
    Private ReadOnly closer As New Timer With {.Interval = 100}

    ''' <summary>
    ''' Writes a fresh .xlsx with EPPlus. Headers go to row 1, data row r goes to sheet row r + 2,
    ''' and column c goes to c + 1, because EPPlus counts cells from 1. Two data rows fill sheet
    ''' rows 2 and 3; with none, only the header row is written, which
    ''' WorkbookWithNoDataRowsIsRefused relies on. Every value is stored as text.
    ''' </summary>
    Private Shared Function Libro(encabezados As String(), ParamArray filas As String()()) As String
        ' A new GUID in "N" form (32 hex digits, no hyphens) gives each call its own file in the
        ' temp folder.
        Dim ruta = Path.Combine(Path.GetTempPath(), "carga-" & Guid.NewGuid().ToString("N") & ".xlsx")
        Using paquete As New ExcelPackage(New FileInfo(ruta))
            Dim hoja = paquete.Workbook.Worksheets.Add("Hoja1")
            For c = 0 To encabezados.Length - 1
                hoja.Cells(1, c + 1).Value = encabezados(c)
            Next
            For r = 0 To filas.Length - 1
                For c = 0 To filas(r).Length - 1
                    hoja.Cells(r + 2, c + 1).Value = filas(r)(c)
                Next
            Next
            ' Saves to the path given to the package; leaving the Using block closes the file
            ' before the form opens it.
            paquete.Save()
        End Using
        Return ruta
    End Function

    ' The timer answers the file dialog with the workbook, and notes and accepts each message box.
    Public Sub New()
        AddHandler closer.Tick, Sub()
                                    ' Only modal forms are handled. The list is copied first,
                                    ' because clicking a button closes the form and changes
                                    ' OpenForms during the loop.
                                    For Each f In Application.OpenForms.OfType(Of Form)().Where(Function(x) x.Modal).ToList()
                                        ' A form counts as a message box when its type has a
                                        ' private instance field named msgbox_text. GetField
                                        ' returns Nothing otherwise, and that form is treated as
                                        ' the file dialog.
                                        Dim texto = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                        If texto IsNot Nothing Then mensajes.Add(CStr(texto.GetValue(f)))
                                        ' In the file dialog, the file name box is the first
                                        ' direct child whose type is exactly ComboBox (subclasses
                                        ' excluded) with DropDown style, and it receives archivo.
                                        ' First throws if no such box exists.
                                        If texto Is Nothing Then f.Controls.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = archivo
                                        ' Clicks the first button captioned Yes, OK or Open: Yes
                                        ' accepts confirmations, OK closes plain messages, and
                                        ' Open accepts the file dialog.
                                        f.Controls.OfType(Of Button)().First(Function(b) {"Yes", "OK", "Open"}.Contains(b.Text)).PerformClick()
                                    Next
                                End Sub
    End Sub

    ' Signs in and opens the menu item.
    Private Function Abre(menu As ToolStripMenuItem) As Form
        Dim login As New Loginfrm
        login.UserTxt.Text = "admin"
        login.PasswordTxt.Text = "admin"
        ' The form is shown before the click, because PerformClick acts only on a button that is
        ' visible and enabled.
        login.Show()
        login.EntrarBtn.PerformClick()
        Main.Show()
        ' Installs a WindowsFormsSynchronizationContext on this thread, so work posted to the
        ' context runs on this thread's message loop, which Pulsa pumps with DoEvents.
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        ' Mono's file dialog starts on the desktop folder and refuses any file while that folder is missing.
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop))
        ' The timer must already be running before any click that can open a modal dialog, because
        ' such a click does not return until the dialog closes.
        closer.Start()
        ' Closing the earlier children leaves the window opened by the menu item as the last MDI
        ' child, and that is the form returned.
        For Each child In Main.MdiChildren
            child.Close()
        Next
        menu.PerformClick()
        Return Main.MdiChildren.Last()
    End Function

    ' Clicks the button and lets the job run until the message boxes it shows have come.
    Private Sub Pulsa(boton As Button, mensajesEsperados As Integer)
        ' If the click opens a modal dialog, this call returns only after the timer has closed it.
        boton.PerformClick()
        ' Waits until mensajes holds at least mensajesEsperados entries or 60 seconds pass.
        ' Entries are counted since the list was last cleared, not since this click. On timeout it
        ' returns quietly and the test's assertions report the failure. Example: CargaOrdenes
        ' passes 0 for BtnExcel, so the loop is skipped, then 2 for BtnGuardar, which waits until
        ' two boxes have been recorded in all.
        Dim limite = Now.AddSeconds(60)
        While mensajes.Count < mensajesEsperados AndAlso Now < limite
            ' DoEvents lets the timer tick and posted work run while waiting; the 20 ms sleep
            ' keeps the loop from spinning.
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>
    ''' Disposing the timer stops it, so it no longer answers dialogs once the test object is
    ''' disposed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        closer.Dispose()
    End Sub

    Private Shared Function Tabla(sql As String, ParamArray valores() As Object) As DataTable
        Dim cmd As New MySqlCommand(sql)
        For i = 0 To valores.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, valores(i))
        Next
        Return New MerchantBLLWPF.Modelos.clsConexion().TraeDataTable(sql, cmd.Parameters.ToArray(), CommandType.Text)
    End Function

    '--- Carga Masiva de Ordenes ---

    Private Shared ReadOnly ColumnasOrden As String() = {"no_orden_plataforma", "destinatario", "direccion1", "direccion2", "colonia",
        "ciudad", "estado", "cp", "telefono", "costo_envio", "sku", "cantidad", "precio_con_iva", "comentarios"}

    ''' <summary>
    ''' Writes a workbook with the order columns and opens the bulk load form from the menu. It
    ''' loads the file with BtnExcel, where the timer answers the file dialog, then saves with
    ''' BtnGuardar and waits for two message boxes; the last one is the summary the tests read.
    ''' mensajes is not cleared here.
    ''' </summary>
    Private Function CargaOrdenes(ParamArray filas As String()()) As SaleOrderMasiveLoad
        archivo = Libro(ColumnasOrden, filas)
        Dim forma = CType(Abre(Main.CargaMasivaOrdenesToolStripMenuItem), SaleOrderMasiveLoad)
        Pulsa(forma.BtnExcel, 0)
        Pulsa(forma.BtnGuardar, 2)
        Return forma
    End Function

    <Fact>
    Public Sub SaleOrdersAreCreatedFromTheWorkbook()
        ' Now.Ticks makes the order number unique per run, so lookups by reference see only this
        ' test's orders.
        Dim ref = "CM" & Now.Ticks
        Dim forma = CargaOrdenes(
            {ref, "Ana Perez", "Av. Juarez 10", "Int 3", "Centro", "Puebla", "Puebla", "72000", "2221234567", "99", "CM-8001", "2", "232", "Entregar en la tarde"},
            {ref & "B", "Luis Gil", "Calle 5", "", "Roma", "CDMX", "CDMX", "06700", "5550000000", "0", "CM-REF-8001", "x", "116", ""})

        ' The label counts both rows read, including the one whose quantity is not a number.
        Assert.Equal("Registros cargados: 2", forma.LblTotal.Text)
        Assert.Contains("Órdenes creadas: 2", mensajes.Last())
        Assert.Contains("Errores: 0", mensajes.Last())
        Dim soh = Tabla("SELECT * FROM sale_order_header WHERE reference_order_number = @p0", ref).Rows(0)
        ' The summary names each created order as "SO #id - Ref: reference", and the header found
        ' by reference must match it.
        Assert.Contains("SO #" & soh("sale_order_id").ToString() & " - Ref: " & ref, mensajes.Last())
        ' Channel and order type are not workbook columns; they come from the form's two combo
        ' boxes.
        Assert.Equal(forma.CBChannel.SelectedValue.ToString(), soh("channel_id").ToString())
        Assert.Equal(forma.CBSaleOrderType.SelectedValue.ToString(), soh("sale_order_type_id").ToString())
        ' The header takes the address columns and comments, copies the platform order number into
        ' shipping_id_number, and sets the country to MX.
        Assert.Equal({"Ana Perez", "Av. Juarez 10", "Int 3", "Centro", "Puebla", "Puebla", "72000", "2221234567", "Entregar en la tarde", ref, "MX"},
                     {"shipping_recipient", "shipping_address1", "shipping_address2", "shipping_neighborhood", "shipping_city", "shipping_state",
                      "shipping_zipcode", "shipping_phone", "comments", "shipping_id_number", "shipping_country"}.Select(Function(c) soh(c).ToString()).ToArray())
        ' Two units at 232 with tax make 464, and 464 / 1.16 = 400 without tax. The cost of 232
        ' and 200 is two units of the product's 116 and 100. shipping_cost is the workbook's 99.
        Assert.Equal({464D, 400D, 232D, 200D, 99D}, {"total_price_tax_inc", "total_price_tax_exc", "total_cost_tax_inc", "total_cost_tax_exc", "shipping_cost"}.Select(Function(c) CDec(soh(c))).ToArray())
        Dim sod = Tabla("SELECT * FROM sale_order_detail WHERE sale_order_id = @p0", soh("sale_order_id")).Rows(0)
        ' The detail found by SKU CM-8001 is product 8001: quantity 2, unit price 232 (200 without
        ' tax), unit cost 116 (100 without tax), status 1.
        Assert.Equal({8001D, 2D, 232D, 200D, 116D, 100D, 1D}, {"product_id", "quantity", "unit_price_tax_inc", "unit_price_tax_exc", "cost_tax_inc", "cost_tax_exc", "sale_order_status_id"}.Select(Function(c) CDec(sod(c))).ToArray())
        ' The second row names the product by its reference; a quantity that is no number counts as 1.
        Assert.Equal(1, CInt(Tabla("SELECT d.quantity FROM sale_order_detail d JOIN sale_order_header h USING (sale_order_id) WHERE h.reference_order_number = @p0 AND d.product_id = 8001", ref & "B").Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub RowWithUnknownProductIsReportedAsItsError()
        Dim ref = "CM" & Now.Ticks
        CargaOrdenes({ref, "Eva Diaz", "Calle 1", "", "Centro", "Leon", "Guanajuato", "37000", "4770000000", "0", "NO-EXISTE-8", "1", "100", ""})

        ' An unknown SKU makes its row an error, numbered from the first data row as Fila 1, and
        ' creates no order at all.
        Assert.Contains("Órdenes creadas: 0", mensajes.Last())
        Assert.Contains("Errores: 1", mensajes.Last())
        Assert.Contains("Fila 1: ", mensajes.Last())
        ' Neither a header nor a detail exists for the rejected reference.
        Assert.Equal(0, Tabla("SELECT * FROM sale_order_header WHERE reference_order_number = @p0", ref).Rows.Count)
        Assert.Equal(0, Tabla("SELECT d.* FROM sale_order_detail d JOIN sale_order_header h USING (sale_order_id) WHERE h.reference_order_number = @p0", ref).Rows.Count)
    End Sub

    '--- Carga Fulfilmet WM ---

    Private Shared ReadOnly ColumnasWalmart As String() = {"Número de orden de compra", "Número De Orden", "Fecha de orden",
        "Fecha Máxima de entrega a Courier", "Entrega estimada al cliente", "Nombre del cliente", "Dirección de envío del cliente",
        "Número de teléfono del cliente", "Enviar a la dirección 1", "Enviar a la dirección 2", "Ciudad", "Estado - Envío",
        "Código Postal", "FLIDs", "Número de línea", "Número De Línea De Envío", "UPC", "Estado", "Nombre del producto",
        "Método de envío", "Cantidad", "SKU", "Precio", "Costo de envío", "Impuesto", "Comisión", "Descuento", "Portador",
        "Número De Rastreo", "Rastreo URL", "Numero De Paquete"}

    ''' <summary>
    ''' Builds one row in ColumnasWalmart order. orden fills the order number and, prefixed with PO,
    ''' the purchase order number; linea fills both line columns; estado fills the state column;
    ''' rastreo fills the tracking number and its URL. Every other value is fixed, among them SKU
    ''' WM-8002, quantity 1, price 299, tax 41.24 and commission 30.
    ''' </summary>
    Private Shared Function LineaWalmart(orden As String, linea As String, estado As String, rastreo As String) As String()
        Return {"PO" & orden, orden, "01/03/2025", "03/03/2025", "06/03/2025", "Rosa Luna", "Av. Reforma 1, CDMX", "5512345678",
            "Av. Reforma 1", "Piso 2", "CDMX", "Ciudad de Mexico", "06600", "FL1", linea, linea, "750000000002", estado, "Lampara LED",
            "Estandar", "1", "WM-8002", "299", "0", "41.24", "30", "0", "Fedex", rastreo, "https://rastreo.example/" & rastreo, "1"}
    End Function

    ''' <summary>
    ''' Clears mensajes so that Single sees only this run's message. It then clicks btnCargar on the
    ''' fulfilment form and waits for one message box. Single throws if no box or more than one was
    ''' recorded.
    ''' </summary>
    Private Function CargaWalmart(ParamArray filas As String()()) As String
        archivo = Libro(ColumnasWalmart, filas)
        mensajes.Clear()
        Pulsa(CType(Abre(Main.CargaFulfilmetWMToolStripMenuItem), SaleorderFulfilment).btnCargar, 1)
        Return mensajes.Single()
    End Function

    <Fact>
    Public Sub WalmartOrdersAreLoadedSyncedAndShipmentsMarked()
        ' The A and B prefixes keep the two order numbers apart.
        Dim a = "A" & Now.Ticks, b = "B" & Now.Ticks
        ' Order a: two trackings make it a cart, renumbered a-1 and a-2; Walmart shipped it. Order b waits.
        Dim mensaje = CargaWalmart(LineaWalmart(a, "7", "Enviado", "FX1" & a), LineaWalmart(a, "7", "Enviado", "FX2" & a), LineaWalmart(b, "", "Creado", ""))

        ' All three workbook rows go into the channel's order table.
        Assert.Contains("Filas insertadas: 3", mensaje)
        Assert.Equal({a & "-1|1|FX1" & a, a & "-2|2|FX2" & a, b & "-1||"},
                     Tabla("SELECT CONCAT_WS('|', order_id, IFNULL(line_number, ''), IFNULL(tracking_number, '')) FROM m_walmartorderfbw WHERE walmart_order_number IN (@p0, @p1) ORDER BY order_id", a, b).
                     Rows.Cast(Of DataRow)().Select(Function(r) r(0).ToString()).ToArray())
        ' Returns one row per sale order detail, with its count of status-11 tracking entries;
        ' ORDER BY d.flag lists a-1, a-2, then b-1.
        Dim ordenes = Tabla("SELECT h.reference_order_number, h.customer_id, h.sale_order_type_id, h.carrier_id, h.count_items, h.shipping_recipient, d.flag, d.product_id, d.sale_order_status_id, " &
                            "(SELECT COUNT(*) FROM sale_order_tracking t WHERE t.sale_order_detail_id = d.sale_order_detail_id AND t.sale_order_status_id = 11) " &
                            "FROM sale_order_header h JOIN sale_order_detail d USING (sale_order_id) WHERE h.reference_order_number IN (@p0, @p1) ORDER BY d.flag", a, b)
        ' Both details of a carry count_items 2 and status 11, each with one status-11 tracking
        ' entry. b's detail stays at status 1 with none. All three map SKU WM-8002 to product
        ' 8002, with customer 81, order type 3 and carrier 1.
        Assert.Equal({a & "|81|3|1|2|Rosa Luna|" & a & "-1|8002|11|1", a & "|81|3|1|2|Rosa Luna|" & a & "-2|8002|11|1", b & "|81|3|1|1|Rosa Luna|" & b & "-1|8002|1|0"},
                     ordenes.Rows.Cast(Of DataRow)().Select(Function(r) String.Join("|", r.ItemArray)).ToArray())
    End Sub

    <Fact>
    Public Sub SecondRunOfTheSameWorkbookUpdatesTheState()
        Dim a = "A" & Now.Ticks, b = "B" & Now.Ticks
        ' The first run loads a as shipped and b as created; the second run repeats a and moves b
        ' to delivered.
        CargaWalmart(LineaWalmart(a, "1", "Enviado", "FX1" & a), LineaWalmart(b, "1", "Creado", "FX1" & b))
        Dim mensaje = CargaWalmart(LineaWalmart(a, "1", "Enviado", "FX1" & a), LineaWalmart(b, "1", "Entregado", "FX1" & b))

        ' The second run again reports both rows as inserted, yet the next query finds one row per
        ' order holding the newer state.
        Assert.Contains("Filas insertadas: 2", mensaje)
        Assert.Equal({a & "|Enviado", b & "|Entregado"},
                     Tabla("SELECT CONCAT(walmart_order_number, '|', state) FROM m_walmartorderfbw WHERE walmart_order_number IN (@p0, @p1) ORDER BY 1", a, b).
                     Rows.Cast(Of DataRow)().Select(Function(r) r(0).ToString()).ToArray())
        ' Each order was brought in once; b is now delivered, and a's shipment was marked once.
        Assert.Equal({a & "|11|1", b & "|12|1"},
                     Tabla("SELECT CONCAT(h.reference_order_number, '|', d.sale_order_status_id, '|', (SELECT COUNT(*) FROM sale_order_tracking t WHERE t.sale_order_detail_id = d.sale_order_detail_id)) " &
                           "FROM sale_order_header h JOIN sale_order_detail d USING (sale_order_id) WHERE h.reference_order_number IN (@p0, @p1) ORDER BY 1", a, b).
                     Rows.Cast(Of DataRow)().Select(Function(r) r(0).ToString()).ToArray())
    End Sub

    <Fact>
    Public Sub WorkbookWithNoDataRowsIsRefused()
        ' Counts the whole table, since a refused file gives no order number to filter by.
        Dim antes = Tabla("SELECT COUNT(*) FROM m_walmartorderfbw").Rows(0)(0)
        ' With no rows passed, the workbook holds only its header row.
        Dim mensaje = CargaWalmart()

        Assert.Contains("El archivo no contiene datos o no se pudo leer.", mensaje)
        Assert.Equal(antes, Tabla("SELECT COUNT(*) FROM m_walmartorderfbw").Rows(0)(0))
    End Sub
End Class
