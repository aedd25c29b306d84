' One carrier entry of ResponseRates.data, holding its priced Service list and cash-on-delivery
' terms.
Namespace ElreVan.Models.IEnviame.Quotes
Public Class Datum
    <Newtonsoft.Json.JsonProperty("carrier")>
    Public Property carrier As String

    <Newtonsoft.Json.JsonProperty("name")>
    Public Property name As String

    ''' <summary>
    ''' weight stays a String, so any numeric use needs parsing by the caller.
    ''' </summary>
    <Newtonsoft.Json.JsonProperty("weight")>
    Public Property weight As String

    <Newtonsoft.Json.JsonProperty("services")>
    Public Property services As List(Of Service)

    <Newtonsoft.Json.JsonProperty("cod_information")>
    Public Property cod_information As CodInformation
End Class
End Namespace
