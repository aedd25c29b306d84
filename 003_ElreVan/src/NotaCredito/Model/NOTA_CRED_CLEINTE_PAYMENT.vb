' Holds the client and payment objects nested inside a Root_NC request, each property mapped to
' its JSON key by Json.NET attributes. The property names already match the keys, but the
' attributes fix the JSON names, so renaming a property does not change the wire format. Client_NC
' is a single object, while Payment_NC values travel in the payments list.
Imports Newtonsoft.Json

Namespace NotaCredito.Model
Public Class Client_NC
    <JsonProperty("code")>
    Public Property code As String

    <JsonProperty("firstName")>
    Public Property firstName As String

    <JsonProperty("lastName")>
    Public Property lastName As String


    <JsonProperty("city")>
    Public Property city As String

    <JsonProperty("company")>
    Public Property company As String

    <JsonProperty("municipality")>
    Public Property municipality As String


    <JsonProperty("activity")>
    Public Property activity As String

    <JsonProperty("address")>
    Public Property address As String

    <JsonProperty("email")>
    Public Property email As String

    ''' <summary>
    ''' Both flags are declared as Integer rather than Boolean, so they are written as JSON numbers
    ''' and not as true or false.
    ''' </summary>
    <JsonProperty("isForeigner")>
    Public Property isForeigner As Integer

    <JsonProperty("companyOrPerson")>
    Public Property companyOrPerson As Integer
End Class

Public Class Payment_NC

    ''' <summary>
    ''' The record date is an Integer and not a DateTime, so any date conversion has to happen
    ''' before this value is set.
    ''' </summary>
    <JsonProperty("recordDate")>
    Public Property recordDate As Integer

    <JsonProperty("amount")>
    Public Property amount As Double

    <JsonProperty("paymentTypeId")>
    Public Property paymentTypeId As Integer

    <JsonProperty("documentTypeId")>
    Public Property documentTypeId As Integer

    <JsonProperty("number")>
    Public Property number As String

End Class
End Namespace
