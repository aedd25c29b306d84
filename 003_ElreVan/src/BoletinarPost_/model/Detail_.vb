' Describes one document line for JSON, with each property tied to an explicit camelCase key
' through Newtonsoft.Json attributes.
Imports Newtonsoft.Json

Namespace BoletinarPost_.model
Public Class Detail_
    <JsonProperty("netUnitValue")>
    Public Property NetUnitValue As Double

    <JsonProperty("quantity")>
    Public Property Quantity As Integer

    ''' <summary>
    ''' A list, so it is written as a JSON array of numeric tax ids.
    ''' </summary>
    <JsonProperty("taxId")>
    Public Property TaxId As List(Of Integer)

    <JsonProperty("comment")>
    Public Property Comment As String

    <JsonProperty("sku")>
    Public Property Sku As String

    <JsonProperty("discount")>
    Public Property Discount As Integer
End Class
End Namespace
