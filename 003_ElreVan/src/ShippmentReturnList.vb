' Quotes a return shipment for the sale order in SaleOrderIdLbl and creates the label for the
' option the user ticks. Button1 loads the order through a stored procedure and warehouse 1 as the
' sender, gives both to each carrier in _carrierList, and runs all quotes concurrently. It then
' fills DataGridViewSrEnvios sorted by price and highlights the cheapest row. btnCreateLabel
' writes the ticked row's values into the carrier's order and awaits CreateLabelAsync. Quoting
' must come first, because only it assigns the Order that label creation changes.
Imports ElreVan.MerchantUltimate.Classes.Support.Queries.Helpers
Imports ElreVan.MerchantUltimate.Classes.Support.EntitiesHelper
Imports ElreVan.MerchantUltimate.Entities.Carriers
Imports System.Threading.Tasks
Imports ElreVan.MerchantUltimate.Classes.Support
Imports MerchantBLLWPF
Imports ElreVan.ElreVan.Models
Imports System.Threading
Imports System.Threading.Thread
Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Public Class ShippmentReturnList
    Private Folio As Integer
    Private folioredpack As Integer

    Dim guia As wsRedPack.Guia

    ''' <summary>
    ''' Values from the ticked grid row. They are reset to "0" or "NA" at the start of every label
    ''' attempt.
    ''' </summary>
    Private _idRate As String, _carrierName As String, _serviceType As String, _amount As String
    Private _quote As String()
    Private _quoteList As New List(Of String())
    Private _order As DB.RequiredCarriersProps
    Private _sender As DB.TableWarehouse
    ''' <summary>
    ''' Scratch table reused for the order query and then the warehouse query, so only the latest
    ''' result is kept.
    ''' </summary>
    Private _transientDT As DataTable
    Private _iEnviame As New IEnviame
    Private _SelectedCarrier As IGeneralCarrier
    Private _carrierList As List(Of IGeneralCarrier) = New List(Of IGeneralCarrier)

    Private Sub ShippmentReturnList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        DataGridViewSrEnvios.Rows.Clear()
        ' Cleared on each load, so the quote loop runs against exactly one carrier, the same
        ' _iEnviame instance that label creation uses.
        _carrierList.Clear()
        _carrierList.Add(_iEnviame)
    End Sub

    Private Sub UnlockButtons()
        Button1.Enabled = True
        btnCreateLabel.Enabled = True
    End Sub

    ''' <summary>
    ''' Attaches the shared order and sender, then sets fixed options on that order: one guide,
    ''' label type 2, and QuoteByZip and QuoteBlock off. Must run after _order and _sender are
    ''' loaded.
    ''' </summary>
    Private Sub UpdateProps(carrierEntity As IGeneralCarrier)
        carrierEntity.Order = _order
        carrierEntity.Sender = _sender
        carrierEntity.Order.Guides = 1
        carrierEntity.Order.LabelType = 2
        carrierEntity.Order.QuoteByZip = False
        carrierEntity.Order.QuoteBlock = False
    End Sub

    ''' <summary>
    ''' Colours the row with the lowest total_pricing light green, but only when the grid has at
    ''' least two rows. A running minimum of zero means nothing has been found yet, so the next row
    ''' replaces it. Spaces are stripped before CDec. Example: prices 150, 120, 130 give conti = 1,
    ''' so the second row turns green.
    ''' </summary>
    Sub _getCheaper()
        Dim conti As Integer = 0
        Dim precioMasBajo As Decimal = 0
        Dim precioActual As Decimal = 0


        If DataGridViewSrEnvios.Rows.Count > 1 Then

            For i = 0 To DataGridViewSrEnvios.Rows.Count - 1 Step 1
                precioActual = CDec(DataGridViewSrEnvios.Rows(i).Cells("total_pricing").Value.ToString.Replace(" ", String.Empty))
                If precioMasBajo <> 0 Then
                    If precioActual < precioMasBajo Then
                        precioMasBajo = precioActual
                        conti = i
                    End If
                Else
                    precioMasBajo = precioActual
                    conti = i
                End If
            Next
            DataGridViewSrEnvios.Rows(conti).DefaultCellStyle.BackColor = Color.LightGreen

        End If
    End Sub
    Private Async Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        DataGridViewSrEnvios.Rows.Clear()
        Button1.Enabled = False
        btnCreateLabel.Enabled = False

        Dim resultsA As New List(Of String())
        Dim resultsB As New List(Of String())
        ' The sale order id comes from the label text. If the table is Nothing, the handler stops
        ' and re-enables the buttons.
        Dim infoCommand As New MySqlConnector.MySqlCommand("CALL SP_Merch_Get_Shippment_Info(@saleOrderId)")
        infoCommand.Parameters.AddWithValue("@saleOrderId", SaleOrderIdLbl.Text)
        _transientDT = ModelMain._GetDataTable(infoCommand)
        If _transientDT Is Nothing Then
            RadMessageBox.Show("No se pudo cargar la información del pedido, intentelo de nuevo.", "Error al cargar la orden", MessageBoxButtons.OK, RadMessageIcon.Error)
            UnlockButtons()
            Exit Sub
        End If
        _order = New DB.RequiredCarriersProps(_transientDT)
        _transientDT = ModelMain._GetDataTable(New MySqlConnector.MySqlCommand($"SELECT * FROM warehouse WHERE warehouse_id = 1"))
        If _transientDT Is Nothing Then
            RadMessageBox.Show("No se pudo cargar la información del almacen, intentelo de nuevo.", "Error al cargar almacen", MessageBoxButtons.OK, RadMessageIcon.Error)
            UnlockButtons()
            Exit Sub
        End If

        _sender = New DB.TableWarehouse(_transientDT)
        _quoteList.Clear()
        ' Every carrier's quote starts before any is awaited, so they run concurrently. WhenAll
        ' returns the lists in _carrierList order.
        Dim Tasks As List(Of Task(Of List(Of String())))
        Tasks = New List(Of Task(Of List(Of String())))
        For Each carrierpd As IGeneralCarrier In _carrierList
            UpdateProps(carrierpd)
            Tasks.Add(carrierpd.QuoteListAsync)
        Next
        Dim result As List(Of String())()

        result = Await Task.WhenAll(Tasks) 'Elegante metodo asyncrono que permite controlar el flujo.
        resultsA.Clear()

        For Each item In result
            ' Carriers that returned Nothing or an empty list add no rows.
            If item IsNot Nothing AndAlso item.Count > 0 Then
                For Each cc As String() In item
                    resultsA.Add(cc)
                Next
            End If

        Next
        If resultsA.Count = 0 Then
            RadMessageBox.Show("No se encontro cobertura en ninguna paquetera.", "Pedido sin cobertura", MessageBoxButtons.OK, RadMessageIcon.Error)
        Else
            ' Sorts numerically by column index 4, which must parse as Double. For example, "99"
            ' sorts before "310.5", the reverse of string order.
            resultsA = (From x In resultsA
                        Order By Double.Parse(x(4))
                        ).ToList
            resultsA.ForEach(Sub(x) DataGridViewSrEnvios.Rows.Add(x))
            _getCheaper()
        End If

        If resultsA.Count > 0 AndAlso DataGridViewSrEnvios.Rows.Count = 0 Then
            RadMessageBox.Show("No se encontro cobertura en ninguna paquetera.", "Pedido sin cobertura", MessageBoxButtons.OK, RadMessageIcon.Error)
        End If

        GroupBox2.Text = If(resultsA Is Nothing, "Resultados: 0", $"Resultados: {resultsA.Count}")

        _getCheaper()
        UnlockButtons()
    End Sub

    Private Async Sub btnCreateLabel_Click(sender As Object, e As EventArgs) Handles btnCreateLabel.Click

        Button1.Enabled = False
        btnCreateLabel.Enabled = False
        Dim command As New MySqlConnector.MySqlCommand
        _idRate = "0"
        _carrierName = "NA"
        _serviceType = "NA"
        _amount = "0"
        ' The chosen option is the first row whose cell 0 converts to True. If no row is ticked,
        ' the handler stops.
        Dim row = DataGridViewSrEnvios.Rows.Cast(Of DataGridViewRow)().FirstOrDefault(Function(x) Convert.ToBoolean(x.Cells(0).Value))
        If row Is Nothing Then
            RadMessageBox.Show("Seleccione una opción valida.", "Seleccione una opción", MessageBoxButtons.OK, RadMessageIcon.Error)
            UnlockButtons()
            Exit Sub
        End If
        _idRate = row.Cells("id_rate").Value
        _carrierName = row.Cells("provider").Value
        _serviceType = row.Cells("service_level_name").Value
        ' Commas are removed so that Double.Parse reads "1,250.50" as 1250.50.
        _amount = row.Cells("total_pricing").Value.ToString.Replace(",", "")
        Dim salId = CInt(SaleOrderIdLbl.Text)
        Dim paqs As Integer = 1
        _SelectedCarrier = _iEnviame
        If _SelectedCarrier Is Nothing Then
            UnlockButtons()
            Exit Sub
        End If
        ' Order is the object UpdateProps attached during the last quote, so these assignments
        ' overwrite that quote's settings.
        _SelectedCarrier.Order.ServiceType = _serviceType.Replace("paqueterr", "paqueteria")
        _SelectedCarrier.Order.FinalCarrier = _carrierName
        _SelectedCarrier.Order.FinalCarrierId = _idRate
        _SelectedCarrier.Order.AmountQuote = Double.Parse(_amount)
        _SelectedCarrier.Order.UpdateHeader = 0
        Dim response = Await _SelectedCarrier.CreateLabelAsync

        ' On success, the detail form shows the chosen carrier and reloads its return labels. A
        ' False response shows no message.
        If response Then
            MsgBox($"Se creo correctamente la guia para este pedido: {salId}.", MsgBoxStyle.Information, "Aviso")
            SaleOrderDetailForm.CarrierTxt.Text = _carrierName
            SaleOrderDetailForm._loadReturnLabels()
        End If
        UnlockButtons()
        ' The form is disposed after every attempt that reaches label creation, whether it
        ' succeeded or not.
        Me.Dispose()
    End Sub

End Class
