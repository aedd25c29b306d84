' One detail line of the Root_NC request, sent as an element of its details list and mapped to
' camelCase JSON names through Json.NET attributes.
Imports Newtonsoft.Json

Namespace NotaCredito.Model
Public Class Detail_Concpt

    <JsonProperty("documentDetailId")>
    Public Property DocumentDetailId As Long

    <JsonProperty("comment")>
    Public Property Comment As String

    <JsonProperty("quantity")>
    Public Property Quantity As Long

    <JsonProperty("unitValue")>
    Public Property UnitValue As Double



End Class
End Namespace
