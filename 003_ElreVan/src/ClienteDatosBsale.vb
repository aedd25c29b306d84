' A form for registering or updating a customer, keyed by RUT, in the Bsale_customer MySQL table.
' A search fills the text boxes from the newest matching row, keeps that row's Id in TexId and
' sets the GroupAlta caption to an update or a new-customer mode. Saving copies the boxes into
' cli_Bsale, checks the required fields, then inserts or updates according to that caption. The
' outcome is reported through the shared flag BitacoraFacturacion.alta_cliente_res before the form
' closes. With Option Compare Text, every "=" string test here, including the caption check,
' ignores case.
Option Compare Text

Imports MySqlConnector
Imports Telerik.WinControls

Public Class ClienteDatosBsale

    ''' <summary>
    ''' Customer model filled from the boxes on each save attempt. It is filled before validation,
    ''' so it holds the typed values even when a blank required field stops the save.
    ''' </summary>
    Public cli_Bsale As New MerchantBLLWPF.Modelos.clsBsale.ClienteBsale
    Private Sub ClienteDatosBsale_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

    Function IsValidEmail(ByVal email As String) As Boolean

        If email = String.Empty Then
            Return False
        Else
            Dim regExpr As New System.Text.RegularExpressions.Regex("^[\w._%-]+@[\w.-]+\.[a-zA-Z]{2,4}$")
            Dim match As System.Text.RegularExpressions.Match = regExpr.Match(email)

            ' A failed Match has no captures, so a count other than zero means the pattern
            ' matched.
            Return match.Captures.Count <> 0
        End If

    End Function

    Private Sub BtnCancelar_Click(sender As Object, e As EventArgs) Handles BtnCancelar.Click
        ' Cancelling reports "not saved" to the caller through the shared flag.
        BitacoraFacturacion.alta_cliente_res = False
        Close()
    End Sub

    Private Sub BtnBuscar_Click(sender As Object, e As EventArgs) Handles BtnBuscar.Click
        Try
            Dim cmd As New MySqlCommand

            ' Clears any Id loaded by an earlier search, so that a failed or interrupted search
            ' cannot leave a stale Id for the update path.
            TexId.Text = ""

            If TexRut.Text = "" Then
                RadMessageBox.Show("No se ha capturado el Rut", "Aviso", MessageBoxButtons.OK, RadMessageIcon.Info)
                TexRut.Focus()
                Exit Sub
            End If

            ' When several rows share a RUT, ORDER BY ID DESC LIMIT 1 picks the most recently
            ' inserted one.
            cmd.CommandText = "SELECT * FROM Bsale_customer WHERE RUT = @rut ORDER BY ID DESC limit 1;"
            cmd.Parameters.AddWithValue("@rut", TexRut.Text)
            Dim instalaTable As DataTable = _GetDataTable(cmd)

            Dim res_forma_pago As String

            ' A returned table is taken as a match and its first row is read. Nothing is handled
            ' as "RUT not found".
            If Not IsNothing(instalaTable) Then
                ' This caption doubles as the mode flag that BtnAgregarCliente_Click reads. Any
                ' text other than the exact new-customer caption sends the save down the update
                ' path.
                GroupAlta.Text = "Datos del Cliente (Actualizacion)"
                TexName.Text = instalaTable.Rows(0)("name_customer").ToString
                TexApellido.Text = instalaTable.Rows(0)("apellido_customer").ToString
                TexGiro.Text = instalaTable.Rows(0)("giro").ToString
                TexRazonSocial.Text = instalaTable.Rows(0)("razon_social").ToString

                TexComuna.Text = instalaTable.Rows(0)("comuna_customer").ToString
                TexCiudad.Text = instalaTable.Rows(0)("ciudad_customer").ToString
                TexTelefono.Text = instalaTable.Rows(0)("phone_customer").ToString
                TexMail.Text = instalaTable.Rows(0)("email").ToString
                TexAddress.Text = instalaTable.Rows(0)("address_customer").ToString

                res_forma_pago = instalaTable.Rows(0)("payment_method").ToString

                TexId.Text = instalaTable.Rows(0)("Id").ToString

                ' Selects the first item whose text contains the stored payment method.
                ' String.Contains compares case-sensitively, so it is not affected by Option
                ' Compare Text. A non-matching item sets -1 before the next is tried, so if
                ' nothing matches the selection ends up cleared.
                For Each item As Telerik.WinControls.UI.RadListDataItem In CmbFormaPago.Items
                    If item.Text.Contains(res_forma_pago) Then
                        CmbFormaPago.SelectedIndex = item.Index
                        Exit For
                    Else
                        CmbFormaPago.SelectedIndex = -1
                    End If
                Next

            Else
                RadMessageBox.Show("RUT no encontrado", "Aviso", MessageBoxButtons.OK, RadMessageIcon.Info)
                TexRut.Focus()
                ' Switches the form to insert mode so the next save creates a new row for the
                ' typed RUT.
                GroupAlta.Text = "Datos del Cliente (Nuevo)"
                TexId.Text = ""
                Exit Sub
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Saves the form as a new row or as an update, depending on the mode set by the last search.
    ''' On any blank required field it stops, shows a message and focuses that field.
    ''' </summary>
    Private Sub BtnAgregarCliente_Click(sender As Object, e As EventArgs) Handles BtnAgregarCliente.Click

        Dim cmd As New MySqlCommand

        Try
            cli_Bsale.NombreCliente = TexName.Text
            cli_Bsale.ApellidoCliente = TexApellido.Text
            cli_Bsale.Giro = TexGiro.Text
            cli_Bsale.Rut = TexRut.Text
            cli_Bsale.ComunaCliente = TexComuna.Text
            cli_Bsale.CiudadCliente = TexCiudad.Text
            cli_Bsale.mail = TexMail.Text
            cli_Bsale.TelefonoCliente = TexTelefono.Text
            cli_Bsale.AddressCliente = TexAddress.Text
            cli_Bsale.f_comentario = TexComentario.Text
            cli_Bsale.RazonSocial = TexRazonSocial.Text
            ' Takes the combo's displayed text, which is empty when no item is selected, and
            ' stores it as the payment method.
            cli_Bsale.metodo_pago = CmbFormaPago.Text

            ' Checks run in a fixed order: RUT, giro, razon social, address, comuna, city. Only
            ' the first blank field is reported. Name, surname, phone, mail and the comment may
            ' stay empty.
            If TexRut.Text = "" Then
                RadMessageBox.Show("El campo no puede estar en blanco", "Aviso", MessageBoxButtons.OK, RadMessageIcon.Info)
                TexRut.Focus()
                Exit Sub
            End If
            If TexGiro.Text = "" Then
                RadMessageBox.Show("El campo no puede estar en blanco", "Aviso", MessageBoxButtons.OK, RadMessageIcon.Info)
                TexGiro.Focus()
                Exit Sub
            End If
            If TexRazonSocial.Text = "" Then
                RadMessageBox.Show("El campo no puede estar en blanco", "Aviso", MessageBoxButtons.OK, RadMessageIcon.Info)
                TexRazonSocial.Focus()
                Exit Sub
            End If
            If TexAddress.Text = "" Then
                RadMessageBox.Show("El campo no puede estar en blanco", "Aviso", MessageBoxButtons.OK, RadMessageIcon.Info)
                TexAddress.Focus()
                Exit Sub
            End If
            If TexComuna.Text = "" Then
                RadMessageBox.Show("El campo no puede estar en blanco", "Aviso", MessageBoxButtons.OK, RadMessageIcon.Info)
                TexComuna.Focus()
                Exit Sub
            End If
            If TexCiudad.Text = "" Then
                RadMessageBox.Show("El campo no puede estar en blanco", "Aviso", MessageBoxButtons.OK, RadMessageIcon.Info)
                TexCiudad.Focus()
                Exit Sub
            End If

            ' In insert mode TexId is ignored and a new row is written.
            If GroupAlta.Text = "Datos del Cliente (Nuevo)" Then
                cmd.CommandText = "insert into Bsale_customer (name_customer, apellido_customer, RUT, giro, razon_social, comuna_customer, ciudad_customer, phone_customer, email, address_customer, payment_method)" & vbCrLf &
                                    "                                        values(@name_customer, @apellido_customer, @rut, @giro, @razon_social, @comuna_customer, @ciudad_customer, @phone_customer, @email, @address_customer, @payment_method);"
                cmd.Parameters.AddWithValue("@name_customer", cli_Bsale.NombreCliente)
                cmd.Parameters.AddWithValue("@apellido_customer", cli_Bsale.ApellidoCliente)
                cmd.Parameters.AddWithValue("@rut", cli_Bsale.Rut)
                cmd.Parameters.AddWithValue("@giro", cli_Bsale.Giro)
                cmd.Parameters.AddWithValue("@razon_social", cli_Bsale.RazonSocial)
                cmd.Parameters.AddWithValue("@comuna_customer", cli_Bsale.ComunaCliente)
                cmd.Parameters.AddWithValue("@ciudad_customer", cli_Bsale.CiudadCliente)
                cmd.Parameters.AddWithValue("@phone_customer", cli_Bsale.TelefonoCliente)
                cmd.Parameters.AddWithValue("@email", cli_Bsale.mail)
                cmd.Parameters.AddWithValue("@address_customer", cli_Bsale.AddressCliente)
                cmd.Parameters.AddWithValue("@payment_method", cli_Bsale.metodo_pago)

                _InsertUpdateData(cmd)

                ' Clears the Id so the form holds no row reference after the write.
                TexId.Text = ""

            Else
                ' Update mode needs the Id from a successful search. Without it there is no row to
                ' target, so the user is told to search again.
                If Not TexId.Text = "" Then
                    cmd.CommandText = "UPDATE Bsale_customer SET name_customer = @name_customer, apellido_customer = @apellido_customer" &
                    ", RUT = @rut, giro = @giro, razon_social = @razon_social, comuna_customer = @comuna_customer" &
                    ", ciudad_customer = @ciudad_customer, phone_customer = @phone_customer, email = @email" &
                    ", address_customer = @address_customer, payment_method = @payment_method WHERE id = @id;"
                    cmd.Parameters.AddWithValue("@name_customer", cli_Bsale.NombreCliente)
                    cmd.Parameters.AddWithValue("@apellido_customer", cli_Bsale.ApellidoCliente)
                    cmd.Parameters.AddWithValue("@rut", cli_Bsale.Rut)
                    cmd.Parameters.AddWithValue("@giro", cli_Bsale.Giro)
                    cmd.Parameters.AddWithValue("@razon_social", cli_Bsale.RazonSocial)
                    cmd.Parameters.AddWithValue("@comuna_customer", cli_Bsale.ComunaCliente)
                    cmd.Parameters.AddWithValue("@ciudad_customer", cli_Bsale.CiudadCliente)
                    cmd.Parameters.AddWithValue("@phone_customer", cli_Bsale.TelefonoCliente)
                    cmd.Parameters.AddWithValue("@email", cli_Bsale.mail)
                    cmd.Parameters.AddWithValue("@address_customer", cli_Bsale.AddressCliente)
                    cmd.Parameters.AddWithValue("@payment_method", cli_Bsale.metodo_pago)
                    ' The row Id is passed as the text held in TexId.
                    cmd.Parameters.AddWithValue("@id", TexId.Text)
                    _InsertUpdateData(cmd)

                    TexId.Text = ""
                Else
                    RadMessageBox.Show("No se ha cargado el cliente, busque el Rut nuevamente", "Aviso", MessageBoxButtons.OK, RadMessageIcon.Info)
                    TexRut.Focus()
                    Exit Sub
                End If
            End If

            ' Success is reported only after the insert or update call returns without throwing.
            BitacoraFacturacion.alta_cliente_res = True

            Close()

        Catch ex As Exception
            ' Any exception during saving is reported only as a false flag, and the form closes
            ' without showing a message.
            BitacoraFacturacion.alta_cliente_res = False
            Close()
        End Try
    End Sub

End Class
