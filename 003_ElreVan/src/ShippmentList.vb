Imports Telerik.WinControls
Imports Newtonsoft.Json

Partial Public Class ShippmentList
    Dim Folio As Integer
    Dim folioredpack As Integer
    Dim guia As MerchantBLLWPF.wsRedPack.Guia
    Dim modelofedex As MerchantBLLWPF.Modelos.clsFedex


    Private _idRate As String
    Private _carrierName As String
    Private _serviceType As String
    Private _amount As String
    Private _quote As String()
    Private _quoteList As New List(Of String())
    Private _order As Global.ElreVan.ElreVan.Models.DB.RequiredCarriersProps
    Private _sender As Global.ElreVan.ElreVan.Models.DB.TableWarehouse
    Private _transientDT As DataTable
    Private _iEnviame As New Global.ElreVan.MerchantUltimate.Entities.Carriers.IEnviame
    Private _SelectedCarrier As IGeneralCarrier
    Private _carrierList As New List(Of IGeneralCarrier)

    Private Sub SrEnviosShipmentList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        DataGridViewSrEnvios.Rows.Clear()
        ' Cleared before the add below so that loading the form again does not list the same
        ' carrier twice.
        _carrierList.Clear()
        Dim cm As New MySqlConnector.MySqlCommand
        cm.CommandText = "select warehouse_id,reference from warehouse where warehouse_type_id =1 and active = 1"
        Dim dt As DataTable = ModelMain._GetDataTable(cm)
        With ShipmentFormCB
            .DataSource = dt
            .DisplayMember = "reference"
            .ValueMember = "warehouse_id"
            ' Preselects the first active warehouse of type 1 as the origin, so at least one such
            ' row is assumed.
            .SelectedIndex = 0
        End With
        _carrierList.Add(_iEnviame)


    End Sub

    ''' <summary>
    ''' Returns False only when the order already has a label flagged. An unknown sale_order_id
    ''' counts zero rows, so it returns True.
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

    Private Sub UpdateProps(carrierEntity As IGeneralCarrier)
        'Pedido
        carrierEntity.Order = _order
        'Origen
        carrierEntity.Sender = _sender

        ' One guide is requested per unit of the order's quantity.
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

End Class
