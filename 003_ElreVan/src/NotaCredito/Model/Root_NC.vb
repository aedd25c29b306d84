' Request body that Json.NET serializes to camelCase keys, with its scalar ids, flags and dates
' typed as Long. It nests one Client_NC object and carries lists of Detail_Concpt lines and
' Payment_NC entries.
Imports Newtonsoft.Json

Namespace NotaCredito.Model
Public Class Root_NC

    <JsonProperty("documentTypeId")>
    Public Property DocumentTypeId As Long

    <JsonProperty("officeId")>
    Public Property OfficeId As Long

    <JsonProperty("referenceDocumentId")>
    Public Property ReferenceDocumentId As Long

    ''' <summary>
    ''' The emission date is a Long, not a DateTime, so the caller supplies it already in numeric
    ''' form.
    ''' </summary>
    <JsonProperty("emissionDate")>
    Public Property EmissionDate As Long

    <JsonProperty("priceListId")>
    Public Property PriceListId As Long

    <JsonProperty("motive")>
    Public Property Motive As String

    <JsonProperty("declareSii")>
    Public Property DeclareSii As Long

    <JsonProperty("priceAdjustment")>
    Public Property PriceAdjustment As Long

    <JsonProperty("editTexts")>
    Public Property EditTexts As Long

    <JsonProperty("type")>
    Public Property Type As Long

    <JsonProperty("client")>
    Public Property client As Client_NC

    <JsonProperty("details")>
    Public Property Details As List(Of Detail_Concpt)

    <JsonProperty("payments")>
    Public Property payments As List(Of Payment_NC)

End Class

End Namespace
