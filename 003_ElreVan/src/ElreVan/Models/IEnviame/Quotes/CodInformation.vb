' Holds the cash-on-delivery block of a quote entry as deserialized by Newtonsoft.Json, reached
' through Datum.cod_information.
Namespace ElreVan.Models.IEnviame.Quotes
Public Class CodInformation
    ''' <summary>
    ''' Numeric fields are nullable, so a missing or null JSON value becomes Nothing rather than 0,
    ''' and callers must check HasValue.
    ''' </summary>
    <Newtonsoft.Json.JsonProperty("collect_value")>
    Public Property collect_value As Double?

    <Newtonsoft.Json.JsonProperty("cod_value_cash")>
    Public Property cod_value_cash As Double?

    <Newtonsoft.Json.JsonProperty("cod_value_cash_formatted")>
    Public Property cod_value_cash_formatted As String

    <Newtonsoft.Json.JsonProperty("iva")>
    Public Property iva As Double?

    <Newtonsoft.Json.JsonProperty("public_percentage_cash")>
    Public Property public_percentage_cash As Double?

    <Newtonsoft.Json.JsonProperty("public_min_payment_cash")>
    Public Property public_min_payment_cash As Double?

    <Newtonsoft.Json.JsonProperty("public_min_payment_cash_formatted")>
    Public Property public_min_payment_cash_formatted As String
End Class
End Namespace
