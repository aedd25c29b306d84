' Describes the top-level JSON document. JsonProperty maps each property to its camel-case key,
' and Newtonsoft.Json writes Details, Client and Payments as nested objects and arrays.
Imports Newtonsoft.Json

Namespace BoletinarPost_.model
    Public Class Root_
        <JsonProperty("documentTypeId")>
        Public Property DocumentTypeId As String
        <JsonProperty("officeId")>
        Public Property OfficeId As String
        <JsonProperty("emissionDate")>
        Public Property EmissionDate As Integer
        <JsonProperty("expirationDate")>
        Public Property ExpirationDate As Integer
        <JsonProperty("details")>
        Public Property Details As IList(Of Detail_)
        <JsonProperty("client")>
        Public Property Client As Client_
        <JsonProperty("payments")>
        Public Property Payments As IList(Of Payment_)
        <JsonProperty("salesId")>
        Public Property SalesId As String
        ''' <summary>
        ''' The key comes from the JsonProperty name, so it stays declareSii even though this
        ''' property name starts lower-case.
        ''' </summary>
        <JsonProperty("declareSii")>
        Public Property declareSii As Integer
        <JsonProperty("sendEmail")>
        Public Property SendEmail As String

    End Class

End Namespace
