' Quotes shipping rates for one sale order and creates the label for the rate the user ticks.
' Loading the form fills the warehouse combo box and the list of carrier objects. The quote button
' loads the order and the chosen warehouse into _order and _sender, gathers rates from RedPack,
' 99Minutos and each carrier object into the grid, and highlights the cheapest. The label button
' reads the ticked grid row, refuses orders already marked as labelled, and hands off to the
' carrier's label routine by provider name.
Imports Telerik.WinControls
Imports Newtonsoft.Json

Partial Public Class ShippmentList
    Dim Folio As Integer
    Dim folioredpack As Integer
    Dim guia As MerchantBLLWPF.wsRedPack.Guia
    Dim modelofedex As New MerchantBLLWPF.Modelos.clsFedex


    Private _idRate As String
    Private _carrierName As String
    Private _serviceType As String
    Private _amount As String
    Private _quote As String()
    Private _quoteList As New List(Of String())
    ''' <summary>
    ''' Built by the quote button from the order's first result table, then handed to every carrier
    ''' by UpdateProps, so it holds only the last quoted order.
    ''' </summary>
    Private _order As Global.ElreVan.ElreVan.Models.DB.RequiredCarriersProps
    ''' <summary>
    ''' The origin warehouse, rebuilt on each quote from the combo box's selected warehouse_id.
    ''' </summary>
    Private _sender As Global.ElreVan.ElreVan.Models.DB.TableWarehouse
    Private _transientDT As DataTable
    Private _iEnviame As New Global.ElreVan.MerchantUltimate.Entities.Carriers.IEnviame
    Private _SelectedCarrier As IGeneralCarrier
    Private _carrierList As New List(Of IGeneralCarrier)

    Private Sub SrEnviosShipmentList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        DataGridViewSrEnvios.Rows.Clear()
        ' Clearing first keeps the list at one entry if the form loads again.
        _carrierList.Clear()
        Dim cm As New MySqlConnector.MySqlCommand
        ' Only active warehouses of type 1 are offered as origins; the combo box shows reference
        ' and returns warehouse_id.
        cm.CommandText = "select warehouse_id,reference from warehouse where warehouse_type_id =1 and active = 1"
        Dim dt As DataTable = ModelMain._GetDataTable(cm)
        With ShipmentFormCB
            .DataSource = dt
            .DisplayMember = "reference"
            .ValueMember = "warehouse_id"
            .SelectedIndex = 0
        End With
        _carrierList.Add(_iEnviame)


    End Sub

    ''' <summary>
    ''' Returns False as soon as the order has a header row with status_create_shipping_label = 1,
    ''' for example a count of 1; a count of 0 returns True.
    ''' </summary>
    Public Function _CanCreateLabel(sale_order_id) As Boolean
        Dim cm As New MySqlConnector.MySqlCommand
        Dim response As Integer
        cm.CommandText = "SELECT count(*) FROM sale_order_header WHERE sale_order_id = @sale_order_id AND status_create_shipping_label=1"
        cm.Parameters.AddWithValue("@sale_order_id", sale_order_id)
        response = ModelMain._execScalar(cm)
        If response > 0 Then
            Return False
        Else
            Return True
        End If

    End Function

    Private Sub UnlockButtons()
        Button1.Enabled = True
        btnCreateLabel.Enabled = True
    End Sub

    ''' <summary>
    ''' Must run before QuoteListAsync, since the carrier quotes from these values; the guide count
    ''' comes from the order's quantity, and zip-only and unassigned-settlement quoting are both
    ''' switched off.
    ''' </summary>
    Private Sub UpdateProps(carrierEntity As IGeneralCarrier)
        'Pedido
        carrierEntity.Order = _order
        'Origen
        carrierEntity.Sender = _sender

        carrierEntity.Order.Guides = _order.quantity
        'Tipo De Etiqueta
        carrierEntity.Order.LabelType = 1
        'Cotizar Por Codigo Postal
        carrierEntity.Order.QuoteByZip = False
        'Cotizar Sin Asentamiento
        carrierEntity.Order.QuoteBlock = False
    End Sub

    Private Sub _enviame(info_to, info_from, info_product)

    End Sub

    ''' <summary>
    ''' Highlights the lowest-priced row, and only when there is more than one row (as ShipmentWarranty
    ''' does).
    ''' </summary>
    Sub _getCheaper()
        Dim lowerPosition As Integer = 0
        Dim lowerPrice As Decimal = 0
        Dim lastPrice As Decimal = 0

        ' Example: prices 150, 120 and 180 start at 150 (row 0), drop to 120 (row 1), and keep
        ' 120, so row 1 turns green. Spaces are removed before the text is converted to a decimal.
        If DataGridViewSrEnvios.Rows.Count > 1 Then
            For i As Integer = 0 To DataGridViewSrEnvios.Rows.Count - 1
                lastPrice = CDec(DataGridViewSrEnvios.Rows(i).Cells("total_pricing").Value.ToString.Replace(" ", String.Empty))
                If lowerPrice = 0 OrElse lastPrice < lowerPrice Then
                    lowerPrice = lastPrice
                    lowerPosition = i
                End If
            Next
            DataGridViewSrEnvios.Rows(lowerPosition).DefaultCellStyle.BackColor = Color.LightGreen
        End If
    End Sub

    ''' <summary>
    ''' Cotizar: the rates of the carriers of _carrierList (IEnviame), RedPack and 99Minutos for the
    ''' order, as ShipmentWarranty quotes its own, with the cheapest marked.
    ''' </summary>
    Private Async Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Both buttons stay disabled until the quote ends; every early exit calls UnlockButtons.
        DataGridViewSrEnvios.Rows.Clear()
        Button1.Enabled = False
        btnCreateLabel.Enabled = False

        Dim infoCommand As New MySqlConnector.MySqlCommand("CALL SP_Merch_Get_Shippment_Info(@saleOrderId)")
        infoCommand.Parameters.AddWithValue("@saleOrderId", SaleOrderIdLbl.Text)
        Dim info As DataSet = ModelMain._GetDataSet(infoCommand, "info_to")
        ' An empty first table means the stored procedure found no order, so no carrier is asked.
        If info.Tables(0).Rows.Count = 0 Then
            RadMessageBox.Show("No se pudo cargar la información del pedido, intentelo de nuevo.", "Error al cargar la orden", MessageBoxButtons.OK, RadMessageIcon.Error)
            UnlockButtons()
            Exit Sub
        End If
        _order = New Global.ElreVan.ElreVan.Models.DB.RequiredCarriersProps(info.Tables(0))

        Dim warehouseCommand As New MySqlConnector.MySqlCommand("SELECT * FROM warehouse WHERE warehouse_id = @warehouseId")
        warehouseCommand.Parameters.AddWithValue("@warehouseId", ShipmentFormCB.SelectedValue)
        Dim origin As DataSet = ModelMain._GetDataSet(warehouseCommand, "info_from")
        _sender = New Global.ElreVan.ElreVan.Models.DB.TableWarehouse(origin.Tables(0))

        ' The order's row carries its product's sizes and SKU, so it also stands for the product.
        RedPack_Quote(SaleOrderIdLbl.Text, info.Tables(0), origin.Tables(0), info.Tables(0))
        _99Minutos_shipments(info, origin, info)

        ' All carrier quotes start before any is awaited, so they run together; WhenAll returns
        ' their lists in the order of _carrierList.
        Dim tasks As New List(Of Task(Of List(Of String())))
        For Each carrier As IGeneralCarrier In _carrierList
            UpdateProps(carrier)
            tasks.Add(carrier.QuoteListAsync())
        Next
        For Each quotes As List(Of String()) In Await Task.WhenAll(tasks)
            ' A carrier that returns Nothing adds no rows. Each list is sorted on its fifth
            ' column, read as a Double, so quotes of 300 and 250 go in as 250 and then 300.
            If quotes IsNot Nothing Then quotes.OrderBy(Function(x) Double.Parse(x(4))).ToList().ForEach(Sub(a) DataGridViewSrEnvios.Rows.Add(a))
        Next

        If DataGridViewSrEnvios.Rows.Count = 0 Then
            RadMessageBox.Show("No se encontro cobertura en ninguna paquetera.", "Pedido sin cobertura", MessageBoxButtons.OK, RadMessageIcon.Error)
        End If
        ' Counts every row, including those added by the RedPack and 99Minutos calls.
        GroupBox2.Text = $"Resultados: {DataGridViewSrEnvios.Rows.Count}"
        _getCheaper()
        UnlockButtons()
    End Sub

    ''' <summary>
    ''' Crear Guia (RadButton1 lies over btnCreateLabel and does the same): the ticked rate's label, made
    ''' and recorded by its carrier's function; Enviame makes it for the carriers without their own.
    ''' </summary>
    Private Sub btnCreateLabel_Click(sender As Object, e As EventArgs) Handles btnCreateLabel.Click, RadButton1.Click
        ' Takes the first row whose first cell converts to True, so if several are ticked, the
        ' topmost one wins.
        Dim selectedRow As DataGridViewRow = DataGridViewSrEnvios.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(x) Convert.ToBoolean(x.Cells(0).Value))
        If selectedRow Is Nothing Then
            RadMessageBox.Show("Seleccione una opción valida.", "Seleccione una opción", MessageBoxButtons.OK, RadMessageIcon.Error)
            Exit Sub
        End If
        Dim sale_order_id As String = SaleOrderIdLbl.Text
        ' Checked again here because a label may have been made after the quote was shown.
        If Not _CanCreateLabel(sale_order_id) Then
            RadMessageBox.Show("Ya se creo una guia previamente para este pedido: " & sale_order_id, "Error", MessageBoxButtons.OK, RadMessageIcon.Error)
            Exit Sub
        End If
        _idRate = CStr(selectedRow.Cells("id_rate").Value)
        _carrierName = CStr(selectedRow.Cells("provider").Value)
        _serviceType = CStr(selectedRow.Cells("service_level_name").Value)
        ' Thousands separators are removed, so "1,250.00" is passed on as "1250.00".
        _amount = selectedRow.Cells("total_pricing").Value.ToString.Replace(",", "")

        Button1.Enabled = False
        btnCreateLabel.Enabled = False
        ' The provider text is upper-cased first, so "RedPack MKZ" matches the first case; any
        ' provider not listed falls through to the Enviame routine.
        Select Case _carrierName.ToUpper
            Case "REDPACK MKZ"
                RedPack_label(sale_order_id, _idRate, _amount, _serviceType)
            Case "99MIN"
                _99Minutos_label(sale_order_id, _serviceType, _amount)
            Case "FEDEX"
                _mkzfedex_label(sale_order_id, _idRate, _amount)
            Case "ESTAFETA"
                _estafeta_label(sale_order_id, _idRate, _amount)
            Case "HANDU"
                _handU_Nacional_label(sale_order_id, _idRate, _amount)
            Case "IENVIOS"
                _iEnvios_label(sale_order_id, _idRate, _amount)
            Case "WSP"
                _WSP_CreateLabel(sale_order_id, _idRate, _carrierName, _serviceType, _amount)
            Case Else
                _enviame_label(_idRate, sale_order_id, _carrierName, _serviceType, _amount)
        End Select
        ' Runs once the chosen label routine has returned, whatever the outcome.
        UnlockButtons()
    End Sub

End Class
