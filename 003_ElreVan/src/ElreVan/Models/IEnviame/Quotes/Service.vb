' One priced shipping option inside Datum.services, carrying transit time, price and optional
' freight-cost detail.
Namespace ElreVan.Models.IEnviame.Quotes
Public Class Service
    <Newtonsoft.Json.JsonProperty("name")>
    Public Property name As String

    <Newtonsoft.Json.JsonProperty("code")>
    Public Property code As String

    <Newtonsoft.Json.JsonProperty("service_types")>
    Public Property service_types As List(Of String)

    ''' <summary>
    ''' Non-nullable numbers here default to 0 when the key is absent, so a real 0 cannot be told
    ''' apart from a missing value.
    ''' </summary>
    <Newtonsoft.Json.JsonProperty("transit_days_base_value")>
    Public Property transit_days_base_value As Double

    <Newtonsoft.Json.JsonProperty("transit_days")>
    Public Property transit_days As Double

    <Newtonsoft.Json.JsonProperty("cost_freight_included")>
    Public Property cost_freight_included As Boolean

    <Newtonsoft.Json.JsonProperty("cost_freight_information")>
    Public Property cost_freight_information As CostFreightInformation

    ''' <summary>
    ''' This is the only Nullable value type in the class, so a missing flag is Nothing instead of
    ''' False.
    ''' </summary>
    <Newtonsoft.Json.JsonProperty("group_by_carrier_service_type")>
    Public Property group_by_carrier_service_type As Boolean?

    <Newtonsoft.Json.JsonProperty("price")>
    Public Property price As Double

    <Newtonsoft.Json.JsonProperty("price_formatted")>
    Public Property price_formatted As String
End Class
End Namespace
