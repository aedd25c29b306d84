' Partial Telerik form holding the controls and public state for a warehouse delivery-order list
' window, mostly filter inputs such as a date range, several list boxes, radio buttons, combo
' boxes and a search box. The WithEvents fields let handlers elsewhere in the class bind to
' control events. The public fields start at 0 or Nothing for other code to set or read. The
' constructor builds the controls through InitializeComponent, and Dispose releases the designer
' container before the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class WarehouseDeliveryOrderList
    Inherits Telerik.WinControls.UI.RadForm

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Button2 As Telerik.WinControls.UI.RadButton
    Friend WithEvents LinkSelectAll As LinkLabel
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents chb_FilterByDate As Telerik.WinControls.UI.RadCheckBox
    Friend WithEvents DateTimePicker2 As DateTimePicker
    Friend WithEvents Label7 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents DateTimePicker1 As DateTimePicker
    Friend WithEvents ChannelStatusLB As ListBox
    Friend WithEvents StatusIdLB As ListBox
    Friend WithEvents SupplierIdLB As ListBox
    Friend WithEvents CustomerIdLB As ListBox
    Friend WithEvents isCartCHK As Telerik.WinControls.UI.RadRadioButton
    Friend WithEvents isKitCHK As Telerik.WinControls.UI.RadRadioButton
    Friend WithEvents InventoryAllRB As Telerik.WinControls.UI.RadRadioButton
    Friend WithEvents OrderTypeCB As ComboBox
    Friend WithEvents Label5 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents Inventory0RB As Telerik.WinControls.UI.RadRadioButton
    Friend WithEvents Inventory1RB As Telerik.WinControls.UI.RadRadioButton
    Friend WithEvents Label6 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents Label4 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents LoadFlagLbl As Telerik.WinControls.UI.RadLabel
    Friend WithEvents Label1 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents SearchTxt As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents Button3 As Telerik.WinControls.UI.RadButton
    Friend WithEvents Label2 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents Label3 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents CarrierListLB As ComboBox
    Friend WithEvents Label9 As Telerik.WinControls.UI.RadLabel

    ''' <summary>
    ''' Integer IDs default to 0 until a caller assigns them; the String fields below have no
    ''' initializer, so they stay Nothing.
    ''' </summary>
    Public warehouse_id As Integer = 0
    Public asignar_warehouse_id As Integer = 0
    Public dropshipping_warehouse_id As Integer = 0
    Public new_selected_location_id_mostrador As Integer = 0
    Public warranty_type_id As Integer = 0
    Public warranty_comments As String
    Public warranty_tracking_number As String
    Public cancel_reason As String

    ''' <summary>
    ''' InitializeComponent must run first so every WithEvents control exists before any handler or
    ''' caller touches it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally guarantees the base form disposes even if releasing the container throws.
        Try
            ' components can be Nothing when no container was created, and when disposing is False
            ' only the base call runs.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
