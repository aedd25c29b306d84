' Freight-cost detail nested in Service; these non-nullable Doubles read absent keys as 0, while a
' JSON null fails deserialization.
Namespace ElreVan.Models.IEnviame.Quotes
Public Class CostFreightInformation
    <Newtonsoft.Json.JsonProperty("original_price")>
    Public Property original_price As Double

    <Newtonsoft.Json.JsonProperty("route_charges_minimum_cost")>
    Public Property route_charges_minimum_cost As Double

    <Newtonsoft.Json.JsonProperty("route_charges_percentage_cost")>
    Public Property route_charges_percentage_cost As Double
End Class
End Namespace
