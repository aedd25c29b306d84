' Registers one refund request per sale order. A search loads the order's first detail line into
' read-only fields. Crear opens the refund group. The devolución and reembolso combos fill in the
' amount and the payment fields. Guardar validates the inputs, checks sale_order_refunds for an
' earlier refund, inserts a row and resets the form. A non-empty TxtPedido is the shared signal
' that an order is loaded, and Option Compare Text makes the "=" and "<>" string tests below
' case-insensitive.
Option Compare Text

Imports System.Globalization
Imports MySqlConnector
Imports Telerik.WinControls.UI.Data
Imports MerchantBLLWinForm

Public Class Refund_Invoice
    ''' <summary>
    ''' Last refund amount computed by the devolución or quantity handlers; it is only used to
    ''' format TxtCantidadDev.
    ''' </summary>
    Public numero As Decimal
    ''' <summary>
    ''' Reset to 0 by Limpiar; the insert takes the bank id from the CmbBanco text prefix instead.
    ''' </summary>
    Public bank_id As Integer
    ''' <summary>
    ''' Joins the order header, its detail lines and products, with a subquery for the platform
    ''' name, but fills the fields from row 0 only, so an order with several products shows just its
    ''' first line.
    ''' </summary>
    Private Sub Btnbuscar_Click(sender As Object, e As EventArgs) Handles Btnbuscar.Click
        Try
            Dim cmd As New MySqlCommand
            cmd.CommandText = "SELECT H.date_add, (SELECT customer_name FROM customer WHERE customer_id=H.customer_id) AS Plataforma, H.shipping_recipient, P.product_name, D.quantity, D.unit_price_tax_inc FROM sale_order_header H JOIN sale_order_detail D on H.sale_order_id = D.sale_order_id JOIN product P ON D.product_id = P.product_id WHERE H.sale_order_id = @sale_order_id"
            cmd.Parameters.AddWithValue("@sale_order_id", SearchTxt.Text)
            Dim dt As DataTable = ModelMain._GetDataTable(cmd)
            Dim numero_goo As Integer
            ' A null table and an empty one are both treated as no match, and the previously shown
            ' order stays on screen.
            If IsNothing(dt) OrElse dt.Rows.Count = 0 Then
                numero_goo = 0
                MsgBox("Sin resultados en la busqueda", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Sin resultados")
                Exit Sub
            Else
                numero_goo = dt.Rows.Count
            End If
            ' TxtPedido is set only after a successful lookup, so Crear and Guardar can rely on it
            ' meaning "an order is loaded".
            TxtPedido.Text = SearchTxt.Text
            TxtFechaVta.Text = dt.Rows(0).Item("date_add").ToString
            TxtPlataforma.Text = dt.Rows(0).Item("Plataforma").ToString
            TxtCliente.Text = dt.Rows(0).Item("shipping_recipient").ToString
            TxtProducto.Text = dt.Rows(0).Item("product_name").ToString
            TxtCantidad.Text = dt.Rows(0).Item("quantity").ToString
            TxtPrecio.Text = dt.Rows(0).Item("unit_price_tax_inc").ToString

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Error")
        End Try

    End Sub

    ''' <summary>
    ''' The refund group opens only once an order has been loaded, and always starts from cleared
    ''' inputs.
    ''' </summary>
    Private Sub BtnCrear_Click(sender As Object, e As EventArgs) Handles BtnCrear.Click
        If TxtPedido.Text <> "" Then
            GroupReembolso.Enabled = True
            Limpiar()
        End If

    End Sub

    ''' <summary>
    ''' Clears only the refund inputs; the order fields are reset separately by BtnActualizar and
    ''' after a save.
    ''' </summary>
    Private Sub Limpiar()
        TxtCantidadDev.Text = ""
        DwCantidadDevolver.Items.Clear()
        CmbReembolso.SelectedIndex = -1
        CmbDevolucion.SelectedIndex = -1
        TxtObservaciones.Text = ""
        TexCuentaBancaria.Text = ""
        TexNombre.Text = ""
        TexRut.Text = ""
        CmbTipoCuenta.SelectedIndex = -1
        CmbBanco.SelectedIndex = -1
        bank_id = 0
    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As EventArgs) Handles BtnCancelar.Click
        GroupReembolso.Enabled = False
        Limpiar()
    End Sub

    Private Sub Refund_Invoice_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FechaBusqueda.Value = Now()
    End Sub

    ''' <summary>
    ''' Clears the order and disables the refund group without calling Limpiar, so refund inputs
    ''' stay until Crear or Cancelar clears them.
    ''' </summary>
    Private Sub BtnActualizar_Click(sender As Object, e As EventArgs) Handles BtnActualizar.Click
        TxtFechaVta.Text = ""
        TxtPlataforma.Text = ""
        TxtCliente.Text = ""
        TxtProducto.Text = ""
        TxtCantidad.Text = ""
        TxtPrecio.Text = ""
        TxtPedido.Text = ""
        SearchTxt.Text = ""
        SearchTxt.Focus()
        GroupReembolso.Enabled = False
    End Sub

    Private Sub CmbDevolucion_SelectedIndexChanged(sender As Object, e As PositionChangedEventArgs) Handles CmbDevolucion.SelectedIndexChanged
        If CmbDevolucion.Text = "P-PARCIAL" Then
            ' The string is converted to a number for the comparison, so an order with quantity 1
            ' cannot take a partial return.
            If TxtCantidad.Text > 1 Then
                TxtCantidadDev.Enabled = False
                TxtCantidadDev.Text = ""
                DwCantidadDevolver.Items.Clear()
                ' Offers every piece count from 1 up to the ordered quantity.
                For i = 1 To CInt(TxtCantidad.Text)
                    DwCantidadDevolver.Items.Add(i)
                Next
                DwCantidadDevolver.SelectedItem = 1
                ' Multiplies the selected count by the unit price and parses the result with es-MX
                ' rules; for example, 1 × 250.50 shows "250.50".
                numero = Decimal.Parse(DwCantidadDevolver.Text * TxtPrecio.Text, New CultureInfo("es-MX"))
                TxtCantidadDev.Text = numero.ToString("N2")
            Else
                MsgBox("En este Pedido no se puede realizar Devolución Parcial")
            End If

        ElseIf CmbDevolucion.Text = "T-TOTAL" Then
            ' Total return is unit price × ordered quantity, for example 199.90 × 3 = 599.70. "N2"
            ' may add group separators, which Guardar strips again.
            TxtCantidadDev.Enabled = False
            numero = Decimal.Parse(TxtPrecio.Text, New CultureInfo("es-MX")) * CDec(TxtCantidad.Text)
            DwCantidadDevolver.Items.Clear()
            DwCantidadDevolver.Text = TxtCantidad.Text
            TxtCantidadDev.Text = numero.ToString("N2")
        Else
            ' Any other type means the amount is typed by hand, and the piece count is set to
            ' "0.00".
            TxtCantidadDev.Enabled = True
            TxtCantidadDev.Text = ""
            DwCantidadDevolver.Items.Clear()
            DwCantidadDevolver.Text = "0.00"
            TxtCantidadDev.Focus()
        End If


    End Sub

    ''' <summary>
    ''' Lets through only digit keys and backspace; every other key press is swallowed.
    ''' </summary>
    Private Sub TexCuentaBancaria_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TexCuentaBancaria.KeyPress
        If IsNumeric(e.KeyChar) Or e.KeyChar = vbBack Then
        Else

            e.Handled = True
        End If
    End Sub

    Private Sub BtnGuardar_Click(sender As Object, e As EventArgs) Handles BtnGuardar.Click
        Try


            ' Removes the group separators added by "N2", so "1,234.50" becomes "1234.50" before
            ' IsNumeric, CDec and the @Total parameter read it.
            TxtCantidadDev.Text = TxtCantidadDev.Text.Replace(",", "")
            If TxtPedido.Text = "" Then
                MsgBox("Debe de buscar un pedido, para comenzar, el reembolso", MsgBoxStyle.Critical, Nothing)
                SearchTxt.Focus()
                Exit Sub
            End If
            If CmbDevolucion.Text = "" Then
                MsgBox("Debe de selecionar un tipo de Devolución ", MsgBoxStyle.Critical, Nothing)
                Exit Sub
            End If
            If IsNumeric(TxtCantidadDev.Text) = False Then
                MsgBox("La Cantidad a devolver es incorrecta ", MsgBoxStyle.Critical, Nothing)
                TxtCantidadDev.Focus()
                Exit Sub
            End If
            If IsNumeric(DwCantidadDevolver.Text) = False Then
                MsgBox("La Cantidad de piezas a devolver es incorrecta ", MsgBoxStyle.Critical, Nothing)
                Exit Sub
            End If
            If CmbReembolso.Text = "" Then
                MsgBox("Debe de selecionar un tipo de Reembolso ", MsgBoxStyle.Critical, Nothing)
                Exit Sub
            End If

            ' For Mercado Pago the account box holds the numeric placeholder set in
            ' CmbReembolso_SelectedIndexChanged, so this check passes.
            If IsNumeric(TexCuentaBancaria.Text) = False Then
                MsgBox("La Clabe es incorrecta ", MsgBoxStyle.Critical, Nothing)
                TexCuentaBancaria.Focus()
                Exit Sub
            End If
            If CmbBanco.Text = "" Then
                MsgBox("Debe de selecionar un Banco", MsgBoxStyle.Critical, Nothing)
                Exit Sub
            End If
            ' At least two characters are needed because the insert takes Substring(0, 2) of this
            ' text.
            If CmbTipoCuenta.Text.Length < 2 Then
                MsgBox("Debe de selecionar un tipo de Cuenta", MsgBoxStyle.Critical, Nothing)
                Exit Sub
            End If
            ' The amount may not exceed ordered quantity × unit price of the loaded line.
            If CDec(TxtCantidadDev.Text) > CDec(TxtCantidad.Text * CDbl(TxtPrecio.Text)) Then
                MsgBox("La cantidad a devolver no puede ser mayor a la cantidad del pedido", MsgBoxStyle.Critical, Nothing)
                TxtCantidadDev.Focus()
                Exit Sub
            End If
            Dim cmd As New MySqlCommand
            cmd.CommandText = "SELECT * FROM sale_order_refunds WHERE sale_order_id =  @sale_order_id"
            cmd.Parameters.AddWithValue("@sale_order_id", TxtPedido.Text)
            Dim dt As DataTable = ModelMain._GetDataTable(cmd)

            ' The save goes on only when _GetDataTable returns Nothing for this query; any
            ' returned table is treated as an existing refund.
            If Not IsNothing(dt) Then
                MsgBox("Ya existe un reembolso de este pedido, realizado anteriormente.", MsgBoxStyle.Critical, Nothing)
                Exit Sub
            End If
            ' String.Replace is ordinal and ignores Option Compare Text, so only these uppercase
            ' accented letters are replaced. The name that is inserted comes from TexNombre.
            TxtCliente.Text = TxtCliente.Text.Replace("Ñ", "N")
            TxtCliente.Text = TxtCliente.Text.Replace("Á", "A")
            TxtCliente.Text = TxtCliente.Text.Replace("É", "E")
            TxtCliente.Text = TxtCliente.Text.Replace("Í", "I")
            TxtCliente.Text = TxtCliente.Text.Replace("Ó", "O")
            TxtCliente.Text = TxtCliente.Text.Replace("Ú", "U")
            Dim cuenta As String
            ' Mercado Pago refunds store the email in the CLABE column; other methods store the
            ' bank account number.
            If CmbReembolso.Text <> "01-MERCADO PAGO" Then
                cuenta = TexCuentaBancaria.Text
            Else
                cuenta = TexCorreo.Text
            End If
            ' Reuses cmd, so the @sale_order_id parameter added for the duplicate check also feeds
            ' this insert. Factura is fixed to 'N/A', status_refund to 6, and both dates to NOW().
            cmd.CommandText = "INSERT INTO sale_order_refunds (sale_order_id, payment_id, TipoDevolucion, Total,CantidadDevolver, Observacion, Factura, FechaSolicitudDevolucion, FechaEntradaAlmacen, NombreCliente, RutCiente, TipoCuenta, CLABE, bank_id, user_created,status_refund) 
                                 VALUES (@sale_order_id, @payment_id, @TipoDevolucion, @Total, @CantidadDevolver, @Observacion, 'N/A',  NOW(), NOW(), @NombreCliente, @RutCiente, @TipoCuenta, @CLABE, @bank_id, @user_created , 6)"
            ' Codes are taken from the combo text prefixes: "01-MERCADO PAGO" gives "01",
            ' "P-PARCIAL" gives "P", and "998-MercadoPago" gives "998".
            cmd.Parameters.AddWithValue("@payment_id", CmbReembolso.Text.Substring(0, 2))
            cmd.Parameters.AddWithValue("@TipoDevolucion", CmbDevolucion.Text.Substring(0, 1))
            cmd.Parameters.AddWithValue("@Total", TxtCantidadDev.Text)
            cmd.Parameters.AddWithValue("@CantidadDevolver", DwCantidadDevolver.Text)
            cmd.Parameters.AddWithValue("@Observacion", TxtObservaciones.Text)
            cmd.Parameters.AddWithValue("@NombreCliente", TexNombre.Text)
            cmd.Parameters.AddWithValue("@RutCiente", TexRut.Text)
            cmd.Parameters.AddWithValue("@TipoCuenta", CmbTipoCuenta.Text.Substring(0, 2).ToString)
            cmd.Parameters.AddWithValue("@CLABE", cuenta)
            cmd.Parameters.AddWithValue("@bank_id", CmbBanco.Text.Substring(0, 3).ToString)
            cmd.Parameters.AddWithValue("@user_created", MDIParent1.UserID_lbl.Text)

            ' After the insert, the refund inputs and the order fields are cleared and the group
            ' is locked until the next search and Crear.
            ModelMain._InsertUpdateData(cmd)
            MsgBox("Guardado", MsgBoxStyle.Exclamation, Nothing)
            Limpiar()
            TxtFechaVta.Text = ""
            TxtPlataforma.Text = ""
            TxtCliente.Text = ""
            TxtProducto.Text = ""
            TxtCantidad.Text = ""
            TxtPrecio.Text = ""
            TxtPedido.Text = ""
            SearchTxt.Text = ""
            SearchTxt.Focus()

            GroupReembolso.Enabled = False
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Mercado Pago shows the email field, locks the account box to a numeric placeholder that
    ''' passes validation, and sets the bank to the 998 entry. Other methods restore a blank,
    ''' editable account and an unselected bank.
    ''' </summary>
    Private Sub CmbReembolso_SelectedIndexChanged(sender As Object, e As PositionChangedEventArgs) Handles CmbReembolso.SelectedIndexChanged
        If CmbReembolso.Text = "01-MERCADO PAGO" Then
            TexCorreo.Visible = True
            LabelCorreo.Visible = True
            TexCorreo.Text = ""
            TexCuentaBancaria.Text = "9999999999"
            TexCuentaBancaria.ReadOnly = True
            TexCuentaBancaria.Enabled = False
            CmbBanco.Text = "998-MercadoPago"

        Else
            TexCorreo.Visible = False
            LabelCorreo.Visible = False
            TexCuentaBancaria.Text = ""
            TexCuentaBancaria.ReadOnly = False
            TexCuentaBancaria.Enabled = True

            CmbBanco.SelectedIndex = -1
        End If
    End Sub

    ''' <summary>
    ''' Copies the customer name currently shown for the order; unchecking clears it.
    ''' </summary>
    Private Sub ChbNombre_ToggleStateChanged(sender As Object, args As Telerik.WinControls.UI.StateChangedEventArgs) Handles ChbNombre.ToggleStateChanged
        If ChbNombre.Checked = True Then
            TexNombre.Text = TxtCliente.Text
        Else
            TexNombre.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Recalculates the amount when the piece count changes and skips the "----------" entry; for
    ''' example, 2 × 150 gives "300.00".
    ''' </summary>
    Private Sub DwCantidadDevolver_SelectedItemChanged(ByVal sender As Object, e As EventArgs) Handles DwCantidadDevolver.SelectedItemChanged

        If DwCantidadDevolver.Text <> "----------" Then
            numero = Decimal.Parse(DwCantidadDevolver.Text * TxtPrecio.Text, New CultureInfo("es-MX"))
            TxtCantidadDev.Text = numero.ToString("N2")


        End If

    End Sub

    Private Sub CmbTipoCuenta_SelectedIndexChanged(sender As Object, e As PositionChangedEventArgs) Handles CmbTipoCuenta.SelectedIndexChanged

    End Sub
End Class
