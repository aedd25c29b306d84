' Reply to a create-shipment request, deserialized with Newtonsoft.Json.
Namespace ElreVan.Models.IEnviame.Shipments
Public Class ResponseNewShipment
    <Newtonsoft.Json.JsonProperty("data")>
    Public Property data As Data
End Class
End Namespace

Namespace ElreVan.Models.IEnviame.Shipments
Public Class Customer
    <Newtonsoft.Json.JsonProperty("full_name")>
    Public Property full_name As String

    <Newtonsoft.Json.JsonProperty("phone")>
    Public Property phone As String

    ''' <summary>
    ''' Typed Object, so any JSON value deserializes here and callers must check its runtime type.
    ''' </summary>
    <Newtonsoft.Json.JsonProperty("email")>
    Public Property email As Object
End Class
End Namespace
