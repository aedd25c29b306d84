' Plain data classes that Newtonsoft.Json fills from a shipment JSON payload, with Data as the
' root holding nested status, customer, shipping address, label and link objects. Each
' JsonProperty attribute fixes the JSON key a property binds to, so a property can be renamed
' without changing the key it reads.
Imports System.Collections.Generic
Imports Newtonsoft.Json

Namespace ElreVan.Models.IEnviame.Shipments

    ''' <summary>
    ''' Root shipment record. All timestamps, including deadline_at, stay raw strings, so the
    ''' deserializer does no date parsing. Barcodes arrive as one string, not a list.
    ''' </summary>
    Public Class Data
        <JsonProperty("identifier")>
        Public Property identifier As Integer
        <JsonProperty("imported_id")>
        Public Property imported_id As String
        <JsonProperty("tracking_number")>
        Public Property tracking_number As String
        <JsonProperty("status")>
        Public Property status As Status
        <JsonProperty("customer")>
        Public Property customer As Customer
        <JsonProperty("shipping_address")>
        Public Property shipping_address As ShippingAddress
        <JsonProperty("country")>
        Public Property country As String
        <JsonProperty("carrier")>
        Public Property carrier As String
        <JsonProperty("service")>
        Public Property service As String
        <JsonProperty("label")>
        Public Property label As Label
        <JsonProperty("barcodes")>
        Public Property barcodes As String
        <JsonProperty("deadline_at")>
        Public Property deadline_at As String
        <JsonProperty("created_at")>
        Public Property created_at As String
        <JsonProperty("updated_at")>
        Public Property updated_at As String
        <JsonProperty("links")>
        Public Property links As List(Of Link)
    End Class

    ''' <summary>
    ''' PDF is typed String, but ZPL and PNG are Object, so Json.NET stores whatever token arrives
    ''' there: a primitive value, a JToken for an object or array, or Nothing for null.
    ''' </summary>
    Public Class Label
        <JsonProperty("PDF")>
        Public Property PDF As String
        <JsonProperty("ZPL")>
        Public Property ZPL As Object
        <JsonProperty("PNG")>
        Public Property PNG As Object
    End Class

    ''' <summary>
    ''' One rel/href pair from the shipment's links array.
    ''' </summary>
    Public Class Link
        <JsonProperty("rel")>
        Public Property rel As String
        <JsonProperty("href")>
        Public Property href As String
    End Class

    Public Class ShippingAddress
        <JsonProperty("full_address")>
        Public Property full_address As String
        <JsonProperty("place")>
        Public Property place As String
        <JsonProperty("type")>
        Public Property type As String
    End Class

    ''' <summary>
    ''' Current shipment state: a numeric id plus name, code and info text, with its own created_at
    ''' string.
    ''' </summary>
    Public Class Status
        <JsonProperty("id")>
        Public Property id As Integer
        <JsonProperty("name")>
        Public Property name As String
        <JsonProperty("code")>
        Public Property code As String
        <JsonProperty("info")>
        Public Property info As String
        <JsonProperty("created_at")>
        Public Property created_at As String
    End Class
End Namespace
