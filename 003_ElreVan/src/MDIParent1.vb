''' <summary>
''' Main MDI window of the application. Most screens open through their Visual Basic default
''' instance, so a menu item reuses one shared window for that form. The handlers that use New open
''' a fresh window on every click.
''' </summary>
Public Class MDIParent1

    ''' <summary>
    ''' Runs once when the main window first loads. It sets theme and culture, shows the version,
    ''' and requires a signed-in user before the menus can be used.
    ''' </summary>
    Private Sub MDIParent1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim theme As New Telerik.WinControls.Themes.Office2010BlueTheme()
        Telerik.WinControls.ThemeResolutionService.ApplicationThemeName = "Office2010Blue"
        ' The culture is set on the UI thread before any child form is created. Dates and numbers
        ' in the forms opened later on this thread are formatted and parsed as es-MX.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-MX")
        Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo("es-MX")
        ' Assigning MdiParent throws ArgumentException unless this window is an MDI container. So
        ' this must stay True for every handler below.
        Me.IsMdiContainer = True
        ' ProductVersion comes from the assembly version attributes, so the title and the status
        ' bar always show the same value.
        Me.Text = "ElreVan - Version: " & Application.ProductVersion
        MDIVersion_lbl.Text = "Versión: " & Application.ProductVersion
        Dim l As New Loginfrm
        ' The designer sets this hidden label to "0", so the login dialog always shows on first
        ' load. The comparison converts the text to a number, and text that is not numeric makes
        ' it throw InvalidCastException.
        If UserID_lbl.Text <= 0 Then
            l.ShowDialog()
            ' The label is read again after the dialog closes. If it still holds 0 or less, the
            ' main window closes instead of opening without a user.
            If UserID_lbl.Text <= 0 Then
                Close()
            End If
        End If
    End Sub

#Region "Ventas"
    Private Sub VentasNuevaMenuItem_Click(sender As Object, e As EventArgs) Handles VentasNuevaMenuItem.Click
        ' The ID box is reset on each click because the default instance is reused. Without the
        ' reset, a window left open would keep the previous order's ID.
        SaleOrderFormfrm.TxtSaleOrderId.Text = 0
        SaleOrderFormfrm.Show()
        SaleOrderFormfrm.MdiParent = Me
    End Sub

    ''' <summary>
    ''' The handler name does not match the item it handles. It is wired to the "Lista de Ventas"
    ''' entry under Compras.
    ''' </summary>
    Private Sub ListaDeVentasToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ComprasListadoVentasMenuItem.Click
        PurchaseSaleOrderList.Show()
        PurchaseSaleOrderList.MdiParent = Me
    End Sub

    Private Sub VentasInventarioenuItem_Click(sender As Object, e As EventArgs) Handles VentasInventarioenuItem.Click
        ' WarehouseInventoryList is also opened by InventarioToolStripMenuItem and
        ' AlmacenInventarioInventarioMenuItem. All three items bring up the same shared window.
        WarehouseInventoryList.Show()
        WarehouseInventoryList.MdiParent = Me
    End Sub

#End Region
#Region "Catalogos"
    Private Sub MercadolibreToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MercadolibreToolStripMenuItem.Click
        CatPublicacionesML.Show()
        CatPublicacionesML.MdiParent = Me
    End Sub

    Private Sub NuevoProductoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NuevoProductoToolStripMenuItem.Click
        ' This uses New instead of the default instance, so several product windows can be open at
        ' once.
        Dim product As New ProductFormfrm
        product.TXTProductID.Text = "0"
        ' EsNuevo and the ID are set before Show. Form.Load runs during the first Show, so any
        ' Load code already sees these values.
        product.EsNuevo = True
        product.MdiParent = Me
        product.Show()
    End Sub

    Private Sub PedidosPendientesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PedidosPendientesToolStripMenuItem.Click
        CatPendingOrders.Show()
        CatPendingOrders.MdiParent = Me
    End Sub

    Private Sub ProveedoresToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProveedoresToolStripMenuItem.Click
        SupplierListfrm.Show()
        SupplierListfrm.MdiParent = Me
    End Sub

    Private Sub AlmacenesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AlmacenesToolStripMenuItem.Click
        ' This is the same shared WarehouseListfrm window as AlmacenesToolStripMenuItem1 under
        ' Almacen > Configuracion.
        WarehouseListfrm.Show()
        WarehouseListfrm.MdiParent = Me
    End Sub

    Private Sub UbicacionesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UbicacionesToolStripMenuItem.Click
        ' This is the same shared LocationListfrm window as UbicacionesToolStripMenuItem1.
        LocationListfrm.Show()
        LocationListfrm.MdiParent = Me
    End Sub


    Private Sub ListaOrdenesDeVentaToolStripMenuItem_Click(sender As Object, e As EventArgs)
        SaleOrderListfrm.Show()
        SaleOrderListfrm.MdiParent = Me
    End Sub

    Private Sub AlmacenesToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles AlmacenesToolStripMenuItem1.Click
        WarehouseListfrm.Show()
        WarehouseListfrm.MdiParent = Me
    End Sub

    Private Sub UbicacionesToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles UbicacionesToolStripMenuItem1.Click
        LocationListfrm.Show()
        LocationListfrm.MdiParent = Me
    End Sub

#End Region
#Region "Compras"
    Private Sub ListaDeOrdenesDeCompraToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ComprasListadoComprasMenuItem.Click
        PurchaseOrderList.Show()
        PurchaseOrderList.MdiParent = Me
    End Sub

    Private Sub OrdenesDeCompraPOToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ComprasNuevaMenuItem.Click
        ' The purchase order ID is reset before showing because the default instance is reused, as
        ' with the sale order form.
        PurchaseOrderForm.PurchaseOrderIdTXT.Text = 0
        PurchaseOrderForm.Show()
        PurchaseOrderForm.MdiParent = Me
    End Sub

    Private Sub ListadoComprasToolStripMenuItem_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub WarehouseInventarioMenuItem_Click(sender As Object, e As EventArgs)
        WarehouseInventoryList.Show()
        WarehouseInventoryList.MdiParent = Me
    End Sub


    Private Sub InventarioToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InventarioToolStripMenuItem.Click
        WarehouseInventoryList.Show()
        WarehouseInventoryList.MdiParent = Me
    End Sub

    Private Sub BitacoraDeVentasToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BitacoraDeVentasToolStripMenuItem.Click
        BitacoraVentas.Show()
        BitacoraVentas.MdiParent = Me
    End Sub

    Private Sub BitacoraComprasToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BitacoraComprasToolStripMenuItem.Click
        BitacoraCompras.Show()
        BitacoraCompras.MdiParent = Me
    End Sub

    Private Sub TrazabilidadInventarioToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TrazabilidadInventarioToolStripMenuItem.Click
        ' WarehouseStockMoves is shared with AlmacenInventarioTrazabilidadMenuItem, so both items
        ' show the same window.
        WarehouseStockMoves.Show()
        WarehouseStockMoves.MdiParent = Me

    End Sub

    Private Sub TrazabilidadToolStripMenuItem_Click(sender As Object, e As EventArgs)
        WarehouseStockMoves.Show()
        WarehouseStockMoves.MdiParent = Me
    End Sub


    Private Sub PurchaseReturnsMenuItem_Click(sender As Object, e As EventArgs) Handles PurchaseReturnsMenuItem.Click
        ' ReturnList is shared by three items (Compras, Servicio a Clientes and Almacen), and all
        ' three bring up the same window.
        ReturnList.Show()
        ReturnList.MdiParent = Me
    End Sub
#End Region

    Private Sub AjustesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AlmacenInventarioInventarioMenuItem.Click
        WarehouseInventoryList.Show()
        WarehouseInventoryList.MdiParent = Me
    End Sub

    Private Sub ValoracionDeInventarioToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AlmacenInventarioTrazabilidadMenuItem.Click
        WarehouseStockMoves.Show()
        WarehouseStockMoves.MdiParent = Me
    End Sub


    Private Sub AccountingNotasDePagoMenu_Click(sender As Object, e As EventArgs)
        AccountingPayNotesList.Show()
#Disable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
        AccountingPayNotesList.MdiParent = Me
#Enable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
    End Sub

    Private Sub TransferenciasToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TransferenciasToolStripMenuItem.Click
        WarehouseTransferList.Show()
#Disable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
        WarehouseTransferList.MdiParent = Me
#Enable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
    End Sub

    Private Sub BinTransferToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BinTransferToolStripMenuItem.Click
        WarehouseBinTransfer.Show()
#Disable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
        WarehouseBinTransfer.MdiParent = Me
#Enable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
    End Sub

    Private Sub VersionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VersionToolStripMenuItem.Click
        ' The version screen opens as an MDI child inside the main window, not as a separate
        ' dialog.
        MerchantVersion.Show()
#Disable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
        MerchantVersion.MdiParent = Me
#Enable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
    End Sub

    Private Sub ReporteXUbicacionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReporteXUbicacionToolStripMenuItem.Click
        WarehouseInventoryListByLocation.Show()
#Disable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
        WarehouseInventoryListByLocation.MdiParent = Me
#Enable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
    End Sub

    Private Sub CuentasXPagarToolStripMenuItem_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub KardexToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles KardexToolStripMenuItem.Click
        WarehouseKardex.Show()
#Disable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
        WarehouseKardex.MdiParent = Me
#Enable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
    End Sub

    Private Sub VentasToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CSSaleOrderListMenuItem.Click
        BitacoraVentasCS.Show()
#Disable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
        BitacoraVentasCS.MdiParent = Me
#Enable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
    End Sub

    Private Sub ListadoDevolucionesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ListadoDevolucionesToolStripMenuItem.Click
        ReturnList.Show()
#Disable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
        ReturnList.MdiParent = Me
#Enable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
    End Sub

    Private Sub BusquedaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BusquedaToolStripMenuItem.Click
        ReturnSearchbyTrackingNumber.Show()
#Disable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
        ReturnSearchbyTrackingNumber.MdiParent = Me
#Enable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
    End Sub

    Private Sub ReportesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReportesToolStripMenuItem.Click
        WarehouseBitacora.Show()
#Disable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
        WarehouseBitacora.MdiParent = Me
#Enable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
    End Sub

    Private Sub ReclamosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReturnListMenuItem.Click
        ReturnList.Show()
#Disable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
        ReturnList.MdiParent = Me
#Enable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
    End Sub

    Private Sub EnviosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EnviosToolStripMenuItem.Click
        ' ShippmentQuote is also opened from the Ventas menu by CotizaEnviosToolStripMenuItem, and
        ' both items share one window.
        ShippmentQuote.Show()
#Disable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
        ShippmentQuote.MdiParent = Me
#Enable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
    End Sub

    Private Sub RecepcionPaquetesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RecepcionPaquetesToolStripMenuItem.Click

    End Sub

    Private Sub BitacoraVentasBalanceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BitacoraVentasBalanceToolStripMenuItem.Click
        BitacoraVentasBalance.Show()
#Disable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
        BitacoraVentasBalance.MdiParent = Me
#Enable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
    End Sub

    Private Sub CotizaEnviosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CotizaEnviosToolStripMenuItem.Click
        ShippmentQuote.Show()
#Disable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
        ShippmentQuote.MdiParent = Me
#Enable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
    End Sub

    Private Sub CargaMasivaOrdenesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CargaMasivaOrdenesToolStripMenuItem.Click
        ' A fresh instance is made for each click. MdiParent is set before Show, so the form is a
        ' child of the main window from the moment it appears.
        Dim cargamasiva As New SaleOrderMasiveLoad
#Disable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
        cargamasiva.MdiParent = Me
#Enable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
        cargamasiva.Show()
    End Sub

    Private Sub FacturasProveedorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FacturasProveedorToolStripMenuItem.Click
        AccountingInvoiceList.Show()
#Disable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
        AccountingInvoiceList.MdiParent = Me
#Enable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
    End Sub

    Private Sub AnticiposToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AnticiposToolStripMenuItem.Click
        AccountingAdvanceSupplierList.Show()
#Disable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
        AccountingAdvanceSupplierList.MdiParent = Me
#Enable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
    End Sub

    Private Sub NotaDeCreditoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NotaDeCreditoToolStripMenuItem.Click
        ' ShowDialog opens the form modally and blocks the main window until it closes. A modal
        ' form cannot be an MDI child, which is why MdiParent is not set here.
        AccountingCreditNote.ShowDialog()
    End Sub

    Private Sub NotaDePagoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NotaDePagoToolStripMenuItem.Click
        AccountingPaynoteList.Show()
#Disable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
        AccountingPaynoteList.MdiParent = Me
#Enable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
    End Sub

    Private Sub ListadoDeComprasDropToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ListadoDeComprasDropToolStripMenuItem.Click
        AccountingPurchaseOrderList.Show()
#Disable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
        AccountingPurchaseOrderList.MdiParent = Me
#Enable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
    End Sub

    Private Sub BitacoraCTToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BitacoraCTToolStripMenuItem.Click
        BitacoraCTI.Show()
#Disable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
        BitacoraCTI.MdiParent = Me
#Enable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
    End Sub

    Private Sub EmbarqueNuevoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EmbarqueNuevoToolStripMenuItem.Click
        WarehouseEmbarque.Show()
#Disable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
        WarehouseEmbarque.MdiParent = Me
#Enable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
    End Sub


    Private Sub ListadoToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ListadoToolStripMenuItem1.Click
        WarehouseEmbarqueList.Show()
#Disable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
        WarehouseEmbarqueList.MdiParent = Me
#Enable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
    End Sub


    Private Sub SalidasToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SalidasSalidasMenuItem.Click
        WarehouseDeliveryOrderList.Show()
#Disable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
        WarehouseDeliveryOrderList.MdiParent = Me
#Enable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
    End Sub

    Private Sub SalidasXAlmacenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SalidasSalidasXAlmacenToolStripMenuItem.Click
        WarehouseDeliveryOrderListByWarehouse.Show()
#Disable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
        WarehouseDeliveryOrderListByWarehouse.MdiParent = Me
#Enable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
    End Sub

    Private Sub RecepcionOCToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RecepcionOCToolStripMenuItem.Click
        WarehousePurchaseOrderList.Show()
#Disable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
        WarehousePurchaseOrderList.MdiParent = Me
#Enable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
    End Sub

    Private Sub EmpaqueSevillaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EmpaqueSevillaMenuItem.Click
        WarehouseEmpaque.Show()
#Disable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
        WarehouseEmpaque.MdiParent = Me
#Enable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
    End Sub

    Private Sub EmpaqueBetaToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles EmpaqueBetaMenuItem1.Click
        WarehouseEmpaqueBeta.Show()
#Disable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
        WarehouseEmpaqueBeta.MdiParent = Me
#Enable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
    End Sub

    Private Sub RecibirToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RecibirToolStripMenuItem.Click
        WarehousePackageReception.Show()
#Disable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
        WarehousePackageReception.MdiParent = Me
#Enable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
    End Sub

    Private Sub ListadoToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ListadoToolStripMenuItem2.Click
        WarehousePackageReceptionList.Show()
#Disable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
        WarehousePackageReceptionList.MdiParent = Me
#Enable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
    End Sub

    Private Sub PickingListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PickingListToolStripMenuItem.Click
        WarehousePickingList.Show()
#Disable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
        WarehousePickingList.MdiParent = Me
#Enable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
    End Sub

    Private Sub mnuNuevoReembolso_Click(sender As Object, e As EventArgs) Handles mnuNuevoReembolso.Click
        Dim reembolsoNew As New MerchantBLLWPF.Formas.Reembolsos()
        Refund_Invoice.Show()
#Disable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
        Refund_Invoice.MdiParent = Me
#Enable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
    End Sub

    Private Sub mnuListadoReembolsos_Click(sender As Object, e As EventArgs) Handles mnuListadoReembolsos.Click
        Refund_List.Show()
#Disable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
        Refund_List.MdiParent = Me
#Enable Warning BC42016 ' La conversión de "Object" a "Form" podría producir un error en tiempo de ejecución.
    End Sub

    Private Sub mnuListadoDevolucionesBeta_Click(sender As Object, e As EventArgs) Handles mnuListadoDevolucionesBeta.Click
        Dim lstDevoluciones As New MerchantBLLWinForm.ListadoDevoluciones
        ' A new instance is made per click, so several lists can be open at the same time.
        lstDevoluciones.MdiParent = Me
        lstDevoluciones.StartPosition = FormStartPosition.CenterParent
        ' The signed-in user's ID is read from the hidden status-bar label that the sign-in check
        ' in Load depends on.
        lstDevoluciones.User_ID = UserID_lbl.Text
        lstDevoluciones.Show()
    End Sub

    Private Sub mnuRecepcionDevolucionesBeta_Click(sender As Object, e As EventArgs) Handles mnuRecepcionDevolucionesBeta.Click
        Dim recepcionDevoluiones As New MerchantBLLWinForm.RecepcionDevoluciones
        recepcionDevoluiones.MdiParent = Me
        recepcionDevoluiones.StartPosition = FormStartPosition.CenterParent
        ' This passes the same user ID as the returns list, taken from the hidden label.
        recepcionDevoluiones.User_ID = UserID_lbl.Text
        recepcionDevoluiones.Show()
    End Sub

    Private Sub mnuNuevoRecepcionDevolucionesBeta_Click(sender As Object, e As EventArgs) Handles mnuNuevoRecepcionDevolucionesBeta.Click
        Dim recepcionNueva As New MerchantBLLWinForm.RecepcionPaquete
        recepcionNueva.MdiParent = Me
        recepcionNueva.StartPosition = FormStartPosition.CenterParent
        ' This passes the same user ID as the other returns screens, taken from the hidden label.
        recepcionNueva.User_ID = UserID_lbl.Text
        recepcionNueva.Show()
    End Sub

    Private Sub ConciliaciónFacturaciónToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ConciliaciónFacturaciónToolStripMenuItem.Click
        ' A new instance is made per click, so each reconciliation opens in its own window.
        Dim conciliacion As New MerchantBLLWinForm.ConciliacionFacturacion
        conciliacion.MdiParent = Me
        conciliacion.StartPosition = FormStartPosition.CenterParent
        conciliacion.Show()
    End Sub

    Private Sub BitacoraFactuacionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BitacoraFactuacionToolStripMenuItem.Click
        BitacoraFacturacion.Show()
#Disable Warning
        ' A #Disable Warning with no code turns off every warning, not only BC42016, until the
        ' matching #Enable Warning.
        BitacoraFacturacion.MdiParent = Me
#Enable Warning
    End Sub

    Private Sub CargaFulfilmetWMToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CargaFulfilmetWMToolStripMenuItem.Click
        ' This uses the default instance, so repeated clicks bring up the same fulfilment window.
        SaleorderFulfilment.Show()
#Disable Warning BC42016 ' Conversion from 'Object' to 'Form' might fail.
        SaleorderFulfilment.MdiParent = Me
#Enable Warning BC42016 ' Conversion from 'Object' to 'Form' might fail.
    End Sub
End Class
