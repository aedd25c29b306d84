' Defines the request body for creating a shipment: RequestNewShipment is the root, nesting
' ShippingOrder, ShippingOrigin, ShippingDestination and Carrier, and ShippingDestination in turn
' nests CustomerC and DeliveryAddress, which wraps HomeAddress. The caller fills this tree and
' Newtonsoft.Json serializes it into nested JSON objects whose keys come from the JsonProperty
' attributes. No defaults or validation exist here, so unset strings and objects are written as
' null under default serializer settings.
Namespace ElreVan.Models.IEnviame.Shipments
Public Class RequestNewShipment
    <Newtonsoft.Json.JsonProperty("shipping_order")>
    Public Property shipping_order As ShippingOrder

    <Newtonsoft.Json.JsonProperty("shipping_origin")>
    Public Property shipping_origin As ShippingOrigin

    <Newtonsoft.Json.JsonProperty("shipping_destination")>
    Public Property shipping_destination As ShippingDestination

    <Newtonsoft.Json.JsonProperty("carrier")>
    Public Property carrier As Carrier
End Class
End Namespace

Namespace ElreVan.Models.IEnviame.Shipments
Public Class Carrier
    <Newtonsoft.Json.JsonProperty("carrier_code")>
    Public Property carrier_code As String

    <Newtonsoft.Json.JsonProperty("carrier_service")>
    Public Property carrier_service As String

    <Newtonsoft.Json.JsonProperty("tracking_number")>
    Public Property tracking_number As String
End Class
End Namespace

Namespace ElreVan.Models.IEnviame.Shipments
''' <summary>
''' Request-side customer with name, email and phone; it is separate from Customer in
''' ResponseNewShipment.vb, which shares this namespace and uses full_name instead of name.
''' </summary>
Public Class CustomerC
    <Newtonsoft.Json.JsonProperty("name")>
    Public Property name As String

    <Newtonsoft.Json.JsonProperty("email")>
    Public Property email As String

    <Newtonsoft.Json.JsonProperty("phone")>
    Public Property phone As String
End Class
End Namespace

Namespace ElreVan.Models.IEnviame.Shipments
''' <summary>
''' Only wraps home_address, so the JSON nests one level deeper as delivery_address.home_address.
''' </summary>
Public Class DeliveryAddress
    <Newtonsoft.Json.JsonProperty("home_address")>
    Public Property home_address As HomeAddress
End Class
End Namespace

Namespace ElreVan.Models.IEnviame.Shipments
Public Class HomeAddress
    <Newtonsoft.Json.JsonProperty("place")>
    Public Property place As String

    <Newtonsoft.Json.JsonProperty("full_address")>
    Public Property full_address As String

    <Newtonsoft.Json.JsonProperty("information")>
    Public Property information As String
End Class
End Namespace

Namespace ElreVan.Models.IEnviame.Shipments
Public Class ShippingDestination
    <Newtonsoft.Json.JsonProperty("customer")>
    Public Property customer As CustomerC

    <Newtonsoft.Json.JsonProperty("delivery_address")>
    Public Property delivery_address As DeliveryAddress
End Class
End Namespace

Namespace ElreVan.Models.IEnviame.Shipments
Public Class ShippingOrder
    ''' <summary>
    ''' n_packages and order_price are value types, so when left unset they serialize as 0 rather
    ''' than null.
    ''' </summary>
    <Newtonsoft.Json.JsonProperty("n_packages")>
    Public Property n_packages As Integer

    <Newtonsoft.Json.JsonProperty("content_description")>
    Public Property content_description As String

    <Newtonsoft.Json.JsonProperty("imported_id")>
    Public Property imported_id As String

    <Newtonsoft.Json.JsonProperty("order_price")>
    Public Property order_price As Double

    ''' <summary>
    ''' weight and volume are strings, so callers format the numbers themselves.
    ''' </summary>
    <Newtonsoft.Json.JsonProperty("weight")>
    Public Property weight As String

    <Newtonsoft.Json.JsonProperty("volume")>
    Public Property volume As String

    <Newtonsoft.Json.JsonProperty("type")>
    Public Property type As String
End Class
End Namespace

Namespace ElreVan.Models.IEnviame.Shipments
Public Class ShippingOrigin
    <Newtonsoft.Json.JsonProperty("warehouse_code")>
    Public Property warehouse_code As String
End Class
End Namespace
