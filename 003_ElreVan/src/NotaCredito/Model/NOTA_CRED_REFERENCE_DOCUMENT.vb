' Maps a JSON object built around Root_NotaCred, which holds scalar fields plus nested link
' objects. Office, User, ReferenceDocument_NC and CreditNote each carry an href and a string id,
' and Details_NC carries only an href. Json.NET fills every property from the key named in its
' attribute.
Imports Newtonsoft.Json

Namespace NotaCredito.Model
Public Class Office
    <JsonProperty("href")>
    Public Property href As String

    <JsonProperty("id")>
    Public Property id As String
End Class
Public Class User
    <JsonProperty("href")>
    Public Property href As String

    <JsonProperty("id")>
    Public Property id As String
End Class

Public Class ReferenceDocument_NC
    <JsonProperty("href")>
    Public Property href As String
    <JsonProperty("id")>
    Public Property id As String
End Class

Public Class CreditNote
    <JsonProperty("href")>
    Public Property href As String
    <JsonProperty("id")>
    Public Property id As String
End Class

''' <summary>
''' The details are held only as an href here, whereas Root_NC sends its details inline as a list.
''' </summary>
Public Class Details_NC
    <JsonProperty("href")>
    Public Property href As String
End Class

Public Class Root_NotaCred
    <JsonProperty("href")>
    Public Property href As String

    ''' <summary>
    ''' The top-level id is an Integer, whereas the nested link objects hold their ids as strings.
    ''' </summary>
    <JsonProperty("id")>
    Public Property id As Integer

    <JsonProperty("code")>
    Public Property code As String

    ''' <summary>
    ''' Error is bracketed because it is a Visual Basic keyword; the attribute keeps the JSON key as
    ''' "error".
    ''' </summary>
    <JsonProperty("error")>
    Public Property [Error] As String

    <JsonProperty("returnDate")>
    Public Property returnDate As Integer

    <JsonProperty("motive")>
    Public Property motive As String

    <JsonProperty("type")>
    Public Property type As Integer

    <JsonProperty("priceAdjustment")>
    Public Property priceAdjustment As Integer

    <JsonProperty("editTexts")>
    Public Property editTexts As Integer

    <JsonProperty("amount")>
    Public Property amount As Double

    <JsonProperty("ledgerAccount")>
    Public Property ledgerAccount As String

    <JsonProperty("office")>
    Public Property office As Office

    <JsonProperty("user")>
    Public Property user As User

    ''' <summary>
    ''' These two keys use snake_case while the rest use camelCase, so the attributes must be kept
    ''' exactly as written.
    ''' </summary>
    <JsonProperty("reference_document")>
    Public Property reference_document As ReferenceDocument_NC

    <JsonProperty("credit_note")>
    Public Property credit_note As CreditNote

    <JsonProperty("details")>
    Public Property details As Details_NC
End Class
End Namespace
