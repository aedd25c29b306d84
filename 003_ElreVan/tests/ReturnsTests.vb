Imports System.Windows.Forms

' Returns and refunds, opened from the main menu as the program opens them: returned-package reception
' (MerchantBLLWinForm.RecepcionPaquete) and refund requests (Refund_Invoice).
Public Class ReturnsTests

    Private Shared ReadOnly Property Main As MDIParent1
        Get
            ' The My.Forms default instance, shared by every test so the login and menu state
            ' carry across them.
            Return ElreVan.My.MyProject.Forms.MDIParent1
        End Get
    End Property

    ' Captions of the dialogs shown while body runs; a Yes/No dialog is answered Yes, any other is closed.
    Private Shared Function Dialogs(body As Action) As List(Of String)
        ' Uses a Windows Forms timer, whose Tick only fires while the UI thread pumps messages.
        ' body must therefore block in a modal loop or call DoEvents for dialogs to be seen. Each
        ' modal form's caption is recorded before it is answered.
        Dim shown As New List(Of String)
        Dim closer As New Timer With {.Interval = 100}
        AddHandler closer.Tick, Sub()
                                    ' ToList snapshots the open forms, because clicking or closing
                                    ' them changes Application.OpenForms during the loop.
                                    For Each f In Application.OpenForms.OfType(Of Form)().Where(Function(x) x.Modal).ToList()
                                        shown.Add(f.Text)
                                        ' Only the form's direct controls are searched. A Yes
                                        ' button is recognised either by its DialogResult or by
                                        ' its caption without the accelerator ampersand.
                                        Dim yes = f.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.DialogResult = DialogResult.Yes OrElse b.Text.Replace("&", "") = "Yes")
                                        If yes IsNot Nothing Then yes.PerformClick() Else f.Close()
                                    Next
                                End Sub
        closer.Start()
        Try
            body()
        Finally
            ' Stopping in Finally keeps the timer from answering dialogs raised after body,
            ' including when body throws.
            closer.Stop()
        End Try
        Return shown
    End Function

    Private Shared Function Open(Of T As Form)(item As ToolStripMenuItem) As T
        ' Signs in again as admin each time, then closes every MDI child. This way Last() returns
        ' the window this menu click opened, not one left by an earlier test.
        Main.UserID_lbl.Text = "0"
        Dim login As New Loginfrm
        login.UserTxt.Text = "admin"
        login.PasswordTxt.Text = "admin"
        login.Show()
        login.EntrarBtn.PerformClick()
        Main.Show()
        For Each child In Main.MdiChildren
            child.Close()
        Next
        item.PerformClick()
        ' DoEvents lets the new child finish loading before its controls are read.
        Application.DoEvents()
        Return Main.MdiChildren.OfType(Of T)().Last()
    End Function

    Private Shared Function Find(Of T As Control)(f As Form, name As String) As T
        ' Searches nested controls too and takes the first match; a missing name throws instead of
        ' returning Nothing.
        Return DirectCast(f.Controls.Find(name, True)(0), T)
    End Function

    ' --- Returned-package reception ---

    Private Shared Function OpenReception() As MerchantBLLWinForm.RecepcionPaquete
        Dim f = Open(Of MerchantBLLWinForm.RecepcionPaquete)(Main.mnuNuevoRecepcionDevolucionesBeta)
        Find(Of ComboBox)(f, "CarrierListCB").SelectedValue = 1   ' FEDEX: 12 or 34 characters
        Find(Of ComboBox)(f, "WarehouseIdCB").SelectedValue = 1
        Return f
    End Function

    Private Shared Sub Scan(f As Form, text As String)
        Dim box = Find(Of TextBox)(f, "TrackingNumberTXT")
        box.Text = text
        ' Invokes the protected OnKeyPress with Enter (character 13), running the box's KeyPress
        ' handling as a scanner's Enter would.
        GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {New KeyPressEventArgs(ChrW(13))})
    End Sub

    Private Shared ReadOnly Rng As New Random()

    Private Shared Function NewTracking() As String
        ' Random.Next excludes its upper bound, so each part is 100000–999998 and always six
        ' digits. That gives a 12-character number that differs between runs, so earlier runs'
        ' rows in return_manifest don't count as duplicates.
        Return Rng.Next(100000, 999999).ToString() & Rng.Next(100000, 999999).ToString()
    End Function

    <Fact>
    Public Sub ScannedPackagesAreRecordedAndTheBatchCloses()
        Dim f = OpenReception()
        Assert.Equal(1, f.User_ID)
        Assert.True(Find(Of ComboBox)(f, "CarrierListCB").Items.Count > 1)
        Assert.True(Find(Of ComboBox)(f, "WarehouseIdCB").Items.Count > 1)
        Dim batch = Find(Of TextBox)(f, "BatchTxt").Text
        Dim first = NewTracking(), second = NewTracking()
        Scan(f, first)
        ' 22 nines plus 12 digits makes 34 characters, the other length FEDEX accepts.
        Scan(f, New String("9"c, 22) & second)
        Assert.Equal("", Find(Of Label)(f, "ErrorLbl").Text)
        Assert.Equal("2", Find(Of TextBox)(f, "TotalCountTXT").Text)
        Assert.Equal(2, Find(Of DataGridView)(f, "gridDevoluciones").Rows.Count)
        Assert.Equal("2", Ui.Scalar("SELECT COUNT(*) FROM return_manifest WHERE batch = @p0 AND user_id = 1 AND carrier_id = 1 AND warehouse_id = 1 AND trackingnumber_return IN (@p1, @p2) AND date_sync IS NULL", batch, first, second))

        ' Installs a Windows Forms synchronization context on the test thread, so work posted
        ' through it runs here while the loop below pumps messages.
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Dim shown = Dialogs(Sub()
                                Find(Of Button)(f, "cmdCerrar").PerformClick()
                                Dim until = Now.AddSeconds(10)
                                ' Waits at most ten seconds for closing to replace the batch
                                ' number, pumping messages meanwhile.
                                Do While Find(Of TextBox)(f, "BatchTxt").Text = batch AndAlso Now < until
                                    Application.DoEvents()
                                Loop
                            End Sub)
        Assert.Equal({"Cerrar recepcion"}, shown)
        Assert.Equal("2", Ui.Scalar("SELECT COUNT(*) FROM return_manifest WHERE batch = @p0 AND date_sync IS NOT NULL", batch))
        Assert.NotEqual(batch, Find(Of TextBox)(f, "BatchTxt").Text)
        Assert.Equal("0", Find(Of TextBox)(f, "TotalCountTXT").Text)
        Assert.Equal(0, Find(Of DataGridView)(f, "gridDevoluciones").Rows.Count)
    End Sub

    <Fact>
    Public Sub RepeatedOrWrongLengthScanIsRejected()
        Dim f = OpenReception()
        Dim tracking = NewTracking()
        Scan(f, tracking)
        ' The same number twice is refused as a duplicate. One character shorter gives 11
        ' characters and is refused as invalid. In both cases only the first scan is stored.
        Scan(f, tracking)
        Assert.Equal("Guia Duplicada", Find(Of Label)(f, "ErrorLbl").Text)
        Scan(f, tracking.Substring(1))
        Assert.Equal("Guia Invalida", Find(Of Label)(f, "ErrorLbl").Text)
        Assert.Equal("", Find(Of TextBox)(f, "TrackingNumberTXT").Text)
        Assert.Equal("1", Find(Of TextBox)(f, "TotalCountTXT").Text)
        Assert.Equal("1", Ui.Scalar("SELECT COUNT(*) FROM return_manifest WHERE trackingnumber_return IN (@p0, @p1)", tracking, tracking.Substring(1)))
    End Sub

    ' --- Refund requests (seeded orders 9000: 1 piece at 19990, 9001: 3 pieces at 1500) ---

    Private Shared Function Search(order As String) As Refund_Invoice
        Dim f = Open(Of Refund_Invoice)(Main.mnuNuevoReembolso)
        f.SearchTxt.Text = order
        f.Btnbuscar.PerformClick()
        Return f
    End Function

    Private Shared Sub Save(f As Refund_Invoice)
        f.CmbReembolso.SelectedIndex = 1     ' 02-TRANSFERENCIA
        f.TexCuentaBancaria.Text = "123456789"
        f.CmbBanco.SelectedIndex = 0         ' 001-Banco de Chile
        f.CmbTipoCuenta.SelectedIndex = 0    ' CC-Cuenta Corriente
        f.TexRut.Text = "12.345.678-9"
        f.ChbNombre.Checked = True
        Dialogs(Sub() f.BtnGuardar.PerformClick())
    End Sub

    Private Shared Function Refund(order As Integer, column As String) As String
        ' column is spliced in as SQL text so callers can pass expressions such as COUNT(*) or
        ' CONCAT_WS; the order id stays a parameter.
        Return Ui.Scalar("SELECT " & column & " FROM sale_order_refunds WHERE sale_order_id = @p0", order)
    End Function

    <Fact>
    Public Sub TotalRefundIsRecordedWithTheSignedInUser()
        Dim f = Search("9000")
        Assert.Equal("9000", f.TxtPedido.Text)
        Assert.Equal("Paris", f.TxtPlataforma.Text)
        Assert.Equal("Maria Nuñez", f.TxtCliente.Text)
        Assert.Equal("Audifonos Bluetooth", f.TxtProducto.Text)
        Assert.Equal("1", f.TxtCantidad.Text)
        f.BtnCrear.PerformClick()
        Assert.True(f.GroupReembolso.Enabled)
        f.CmbDevolucion.SelectedIndex = 0    ' T-TOTAL
        ' The total refund is the whole order amount, shown with a thousands separator and two
        ' decimals.
        Assert.Equal("19,990.00", f.TxtCantidadDev.Text)
        Assert.Equal("1", f.DwCantidadDevolver.Text)
        Save(f)
        Assert.Equal("1", Refund(9000, "COUNT(*)"))
        ' Fields in order: type, total, pieces, payment, account type, account, bank, creating
        ' user, refund status, customer name and invoice.
        Assert.Equal("T|19990.00|1.00|02|CC|123456789|001|1|6|Maria Nuñez|N/A", Refund(9000, "CONCAT_WS('|', TipoDevolucion, Total, CantidadDevolver, payment_id, TipoCuenta, CLABE, bank_id, user_created, status_refund, NombreCliente, Factura)"))
        Assert.False(f.GroupReembolso.Enabled)
        Assert.Equal("", f.TxtPedido.Text)

        ' Cancelar closes the refund group; Actualizar clears the order.
        f = Search("9000")
        f.BtnCrear.PerformClick()
        f.BtnCancelar.PerformClick()
        Assert.False(f.GroupReembolso.Enabled)
        f.BtnActualizar.PerformClick()
        Assert.Equal("", f.TxtPedido.Text)
        Assert.Equal("", f.TxtProducto.Text)
    End Sub

    <Fact>
    Public Sub SearchForAMissingOrderFindsNothing()
        Dim f As Refund_Invoice = Nothing
        ' f is assigned inside the lambda so the search runs under Dialogs, which closes the "Sin
        ' resultados" message.
        Dim shown = Dialogs(Sub() f = Search("9999"))
        Assert.Equal({"Sin resultados"}, shown)
        Assert.Equal("", f.TxtPedido.Text)
        f.BtnCrear.PerformClick()
        Assert.False(f.GroupReembolso.Enabled)
    End Sub

    <Fact>
    Public Sub TotalAndPartialRefundsArePiecesTimesPrice()
        Dim f = Search("9001")
        f.BtnCrear.PerformClick()
        f.CmbDevolucion.SelectedIndex = 0    ' T-TOTAL
        Assert.Equal("4,500.00", f.TxtCantidadDev.Text)
        f.CmbDevolucion.SelectedIndex = 1    ' P-PARCIAL
        ' A partial refund of 9001 offers one choice per piece, 3. Choosing 2 gives 2 × 1500 =
        ' 3,000.00, which is the amount stored.
        Assert.Equal(3, f.DwCantidadDevolver.Items.Count)
        Assert.Equal("1,500.00", f.TxtCantidadDev.Text)
        f.DwCantidadDevolver.SelectedItem = 2
        Assert.Equal("3,000.00", f.TxtCantidadDev.Text)
        Save(f)
        Assert.Equal("P|3000.00|2.00", Refund(9001, "CONCAT_WS('|', TipoDevolucion, Total, CantidadDevolver)"))
    End Sub
End Class
