' Quotes a warranty shipment for a sale order across the carriers in _carrierList, shows the
' quotes in a grid and creates a label for the quote the user checks. Load fills the warehouse
' combo box and registers the carriers. Button1_Click builds the shared _order and _sender from
' the database and pushes them onto each carrier through UpdateProps before the quote tasks run.
' btnCreateLabel_Click depends on that earlier run, because it writes the chosen rate onto the
' carrier's Order that quoting assigned. Both handlers disable the two buttons while working and
' call UnlockButtons on each early exit and at the end.
Imports MerchantBLLWPF
Imports MerchantBLLWPF.Modelos
Imports wsRedPack = MerchantBLLWPF.wsRedPack
Imports MerchantUltimate
Imports MerchantUltimate.Entities
Imports ElreVan.MerchantUltimate.Entities
Imports ElreVan.ElreVan.Models.DB
Imports MySqlConnector
Imports Telerik.WinControls

Public Class ShipmentWarranty
    Dim Folio As Integer
    Dim folioredpack As Integer
    Private guia As wsRedPack.Guia
    Dim modelofedex As New clsFedex
    Dim _idRate As String
    Dim _carrierName As String
    Dim _serviceType As String
    Dim _amount As String
    Dim _quote() As String
    Dim _quoteList As List(Of String()) = New List(Of String())()
    ''' <summary>
    ''' Built by Button1_Click from the sale order and the typed dimensions, then handed to each
    ''' carrier by UpdateProps.
    ''' </summary>
    Dim _order As RequiredCarriersProps
    Dim _sender As TableWarehouse
    ''' <summary>
    ''' Reused for the order query and then the warehouse query, so it holds only the last result.
    ''' </summary>
    Dim _transientDT As DataTable
    Dim _iEnviame As New MerchantUltimate.Entities.Carriers.IEnviame
    Dim _SelectedCarrier As IGeneralCarrier
    ''' <summary>
    ''' Load clears this and adds only _iEnviame, so quoting currently starts one task.
    ''' </summary>
    Dim _carrierList As New List(Of IGeneralCarrier)
    Private Sub ShipmentWarranty_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.DataGridViewSrEnvios.Rows.Clear()

        _carrierList.Clear()

        Dim wareSelection = New MySqlCommand()
        wareSelection.CommandText = "select warehouse_id,reference from warehouse where warehouse_type_id =1 and active = 1"

        Dim ds As DataSet = ModelMain._GetDataSet(wareSelection, "ds_warehouse_list")

        With ShipmentFormCB
            .DataSource = ds.Tables(0)
            .DisplayMember = "reference"
            .ValueMember = "warehouse_id"
            .SelectedIndex = 0
        End With

        ' The same instance is the one btnCreateLabel_Click uses to create the label.
        _carrierList.Add(_iEnviame)

    End Sub

    Private Sub UnlockButtons()

        Me.Button1.Enabled = True
        Me.btnCreateLabel.Enabled = True

    End Sub

    Private Sub UpdateProps(carrierEntity As IGeneralCarrier)

        ' Order and Sender must be assigned first, since the four settings below write through
        ' carrierEntity.Order.
        carrierEntity.Order = _order
        carrierEntity.Sender = _sender
        carrierEntity.Order.Guides = 1
        carrierEntity.Order.LabelType = 3
        carrierEntity.Order.QuoteByZip = False
        carrierEntity.Order.QuoteBlock = False

    End Sub

    ''' <summary>
    ''' Highlights the cheapest grid row by scanning total_pricing with spaces removed. A price of
    ''' zero counts as "no minimum yet", so a zero row is replaced by the next one. Example: 120,
    ''' 95, 130 gives row 1 in green. With one row or none, nothing is highlighted.
    ''' </summary>
    Sub _getCheaper()

        Dim lowerPosition As Integer = 0
        Dim lowerPrice As Decimal = 0
        Dim lastPrice As Decimal = 0

        If Me.DataGridViewSrEnvios.Rows.Count > 1 Then

            For i As Integer = 0 To Me.DataGridViewSrEnvios.Rows.Count - 1
                lastPrice = CDec(DataGridViewSrEnvios.Rows(i).Cells("total_pricing").Value.ToString.Replace(" ", String.Empty))
                If Not lowerPrice = 0 Then

                    If lastPrice < lowerPrice Then
                        lowerPrice = lastPrice
                        lowerPosition = i
                    End If

                Else

                    lowerPrice = lastPrice
                    lowerPosition = i

                End If
            Next

            Me.DataGridViewSrEnvios.Rows(lowerPosition).DefaultCellStyle.BackColor = Color.LightGreen

        End If

    End Sub

    'get quoatate ways
    Private Async Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Me.DataGridViewSrEnvios.Rows.Clear()

        Me.Button1.Enabled = False
        Me.btnCreateLabel.Enabled = False

        Dim filter As New List(Of String())
        Dim quoteList As New List(Of String())

        Dim infoCommand As New MySqlCommand("CALL SP_Merch_Get_Shippment_Info(@saleOrderId)")
        infoCommand.Parameters.AddWithValue("@saleOrderId", SaleOrderIdLbl.Text)
        ' Only a Nothing result stops the handler; an empty table still goes on to build the
        ' order.
        _transientDT = ModelMain._GetDataTable(infoCommand)

        If _transientDT IsNot Nothing Then

            _order = New RequiredCarriersProps(_transientDT)
            ' The typed warranty dimensions replace whatever the procedure returned for the
            ' package.
            _order.weight = WarrantyWeightTxt.Text
            _order.length = WarrantyLengthTxt.Text
            _order.height = WarrantyHeightTxt.Text
            _order.width = WarrantyWidthTxt.Text

        Else

            RadMessageBox.Show("No se pudo cargar la información del pedido, intentelo de nuevo.", "Error al cargar la orden", MessageBoxButtons.OK, RadMessageIcon.Error)
            UnlockButtons()
            Exit Sub

        End If

        Dim warehouseCommand As New MySqlCommand("SELECT * FROM warehouse WHERE warehouse_id = @warehouseId")
        warehouseCommand.Parameters.AddWithValue("@warehouseId", ShipmentFormCB.SelectedValue)
        _transientDT = ModelMain._GetDataTable(warehouseCommand)

        If _transientDT Is Nothing Then

            RadMessageBox.Show("No se pudo cargar la información del almacen, intentelo de nuevo.", "Error al cargar almacen", MessageBoxButtons.OK, RadMessageIcon.Error)
            UnlockButtons()
            Exit Sub

        Else

            _sender = New TableWarehouse(_transientDT)

        End If

        _quoteList.Clear()

        Dim tasks As New List(Of Task(Of List(Of String())))

        For Each carrier As IGeneralCarrier In _carrierList

            'asign input props for quotation
            UpdateProps(carrier)
            ' Each carrier's quote starts here, and all of them are awaited together below. The
            ' result array holds one list per carrier, in _carrierList order.
            tasks.Add(carrier.QuoteListAsync())

        Next

        Dim result As List(Of String())() = Await Task.WhenAll(tasks)

        quoteList.Clear()

        For Each fila As List(Of String()) In result

            ' A carrier that returns Nothing or an empty list is skipped, so the other carriers'
            ' quotes still appear.
            If fila Is Nothing OrElse Not fila.Count > 0 Then
                Continue For
            Else
                For Each item In fila
                    quoteList.Add(item)
                Next
            End If

        Next

        If quoteList.Count = 0 Then

            RadMessageBox.Show("No se encontro cobertura en ninguna paquetera.", "Pedido sin cobertura", MessageBoxButtons.OK, RadMessageIcon.Error)

        Else

            'order filds as a list of arrays and put it into qoute
            quoteList = quoteList.OrderBy(Function(x) Double.Parse(x(4))).ToList()

            ' Each quote array fills one grid row, column by column. After the sort, element 4
            ' parsed as Double orders the rows ascending, for example "95.5" before "120".
            quoteList.ForEach(Sub(a) DataGridViewSrEnvios.Rows.Add(a))

            _getCheaper()

        End If

        If quoteList.Count > 0 AndAlso DataGridViewSrEnvios.Rows.Count = 0 Then

            RadMessageBox.Show("No se encontro cobertura en ninguna paquetera.", "Pedido sin cobertura", MessageBoxButtons.OK, RadMessageIcon.Error)

        End If

        Me.GroupBox2.Text = If(quoteList Is Nothing, "Resultados: 0", $"Resultados: {quoteList.Count}")

        ' Runs again after the Else branch; when there are no quotes, the grid is empty and
        ' nothing is highlighted.
        _getCheaper()

        UnlockButtons()

    End Sub

    Private Async Sub btnCreateLabel_Click(sender As Object, e As EventArgs) Handles btnCreateLabel.Click

        Me.Button1.Enabled = False
        Me.btnCreateLabel.Enabled = False

        Dim sqlcommand As New MySqlCommand

        _idRate = "0"
        _carrierName = "NA"
        _serviceType = "NA"
        _amount = "0"

        Dim selectedRow As DataGridViewRow = Me.DataGridViewSrEnvios.Rows().Cast(Of DataGridViewRow).
                                             FirstOrDefault(Function(x) Convert.ToBoolean(x.Cells(0).Value))

        ' The selection is the first row whose first cell converts to True; later checked rows are
        ' ignored.
        If selectedRow Is Nothing Then
            RadMessageBox.Show("Seleccione una opción valida.", "Seleccione una opción", MessageBoxButtons.OK, RadMessageIcon.Error)
            UnlockButtons()
            Exit Sub
        Else
            _idRate = CStr(selectedRow.Cells("id_rate").Value)
            _carrierName = CStr(selectedRow.Cells("provider").Value)
            _serviceType = CStr(selectedRow.Cells("service_level_name").Value)
            ' Commas are removed so "1,250.00" becomes "1250.00" for the Double.Parse below.
            _amount = selectedRow.Cells("total_pricing").Value.ToString.Replace(",", "")
        End If

        Dim orderFolio As Integer = CInt(Me.SaleOrderIdLbl.Text)
        Dim CarrierId As Integer = Integer.Parse(1)

        ' The label always goes through _iEnviame, and the provider from the row is passed as
        ' FinalCarrier. The grid is filled only by quoting, so a selected row means UpdateProps
        ' has already set this carrier's Order.
        _SelectedCarrier = _iEnviame

        If _SelectedCarrier Is Nothing Then

            UnlockButtons()
            Exit Sub

        End If

        ' Rewrites the service name text before it is sent with the label request.
        _SelectedCarrier.Order.ServiceType = _serviceType.Replace("paqueterr", "paqueteria")
        _SelectedCarrier.Order.FinalCarrier = _carrierName
        _SelectedCarrier.Order.FinalCarrierId = _idRate
        _SelectedCarrier.Order.AmountQuote = Double.Parse(_amount)
        _SelectedCarrier.Order.UpdateHeader = 0

        ' On success, the SaleOrderDetailForm default instance shows the carrier and reloads its
        ' warranty labels.
        If Await _SelectedCarrier.CreateLabelAsync() Then

            MsgBox($"Se creo correctamente la guia para este pedido: {orderFolio}.", MsgBoxStyle.Information, "Aviso")
            SaleOrderDetailForm.CarrierTxt.Text = _carrierName
            SaleOrderDetailForm._loadWarrantyLabels()

        End If

        UnlockButtons()

        ' The form is disposed whether or not the label was created.
        Me.Dispose()

    End Sub

End Class
