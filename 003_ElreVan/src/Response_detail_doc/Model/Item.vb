Imports Newtonsoft.Json

Namespace Response_detail_doc.Model
    Public Class Item
        <JsonProperty("href")>
        Public Property Href As Uri

        <JsonProperty("id")>
        Public Property Id As Long

        <JsonProperty("lineNumber")>
        Public Property LineNumber As Long

        <JsonProperty("quantity")>
        Public Property Quantity As Long

        <JsonProperty("netUnitValue")>
        Public Property NetUnitValue As Long

        <JsonProperty("totalUnitValue")>
        Public Property TotalUnitValue As Long

        <JsonProperty("netAmount")>
        Public Property NetAmount As Long

        <JsonProperty("taxAmount")>
        Public Property TaxAmount As Long

        <JsonProperty("totalAmount")>
        Public Property TotalAmount As Long

        <JsonProperty("netDiscount")>
        Public Property NetDiscount As Long

        <JsonProperty("totalDiscount")>
        Public Property TotalDiscount As Long

        ''' <summary>
        ''' The brackets are needed because Variant is a reserved word in VB.
        ''' </summary>
        <JsonProperty("variant")>
        Public Property [Variant] As [Variant]

        <JsonProperty("note")>
        Public Property Note As String

        ''' <summary>
        ''' The property is a non-nullable Long, so it stays 0 when the key is missing from the
        ''' JSON.
        ''' </summary>
        <JsonProperty("relatedDetailId")>
        Public Property RelatedDetailId As Long
    End Class

    Public Class [Variant]
        <JsonProperty("href")>
        Public Property Href As Uri

        <JsonProperty("id")>
        Public Property Id As Long

        <JsonProperty("description")>
        Public Property Description As String

        ''' <summary>
        ''' The code is typed as Long, so a non-numeric JSON code makes deserialization fail.
        ''' </summary>
        <JsonProperty("code")>
        Public Property Code As Long
    End Class
End Namespace
