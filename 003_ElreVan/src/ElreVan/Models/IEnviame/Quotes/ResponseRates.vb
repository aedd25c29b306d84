' Root of a deserialized rates response; data holds Datum entries, and status stays raw text.
Namespace ElreVan.Models.IEnviame.Quotes
Public Class ResponseRates
    <Newtonsoft.Json.JsonProperty("meta")>
    Public Property meta As Meta

    <Newtonsoft.Json.JsonProperty("status")>
    Public Property status As String

    <Newtonsoft.Json.JsonProperty("data")>
    Public Property data As List(Of Datum)
End Class
End Namespace
