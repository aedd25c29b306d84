' Maps one JSON document response onto typed properties through Newtonsoft.Json, with each
' attribute binding a JSON key to its property, so the key strings must match the payload exactly.
' Nested keys bind to their own model classes, and loosely shaped values stay untyped as Object.
Imports Newtonsoft.Json

Namespace Boletinar.model
Public Class AtributosResponse
    <JsonProperty("href")>
    Public Property Href As String

    <JsonProperty("id")>
    Public Property Id As Integer

    ''' <summary>
    ''' The brackets let the keyword Error serve as a property name, and the attribute still binds
    ''' it to the lowercase "error" key.
    ''' </summary>
    <JsonProperty("error")>
    Public Property [Error] As String

    ''' <summary>
    ''' These date fields are 32-bit Integer, so a JSON number outside that range makes
    ''' deserialization throw. An absent key leaves 0, which looks the same as a real zero.
    ''' </summary>
    <JsonProperty("emissionDate")>
    Public Property EmissionDate As Integer

    <JsonProperty("expirationDate")>
    Public Property ExpirationDate As Integer

    <JsonProperty("generationDate")>
    Public Property GenerationDate As Integer

    ''' <summary>
    ''' Typed Long rather than Integer, so values above 2,147,483,647 still deserialize.
    ''' </summary>
    <JsonProperty("number")>
    Public Property Number As Long

    ''' <summary>
    ''' Typed Object so any JSON token, including null, is accepted without conversion. Callers must
    ''' check the runtime type before using it.
    ''' </summary>
    <JsonProperty("serialNumber")>
    Public Property SerialNumber As Object

    ''' <summary>
    ''' Amounts are Double, so arithmetic over them can pick up binary rounding, such as 0.1 + 0.2
    ''' giving 0.30000000000000004.
    ''' </summary>
    <JsonProperty("totalAmount")>
    Public Property TotalAmount As Double

    <JsonProperty("netAmount")>
    Public Property NetAmount As Double

    <JsonProperty("taxAmount")>
    Public Property TaxAmount As Double

    <JsonProperty("exemptAmount")>
    Public Property ExemptAmount As Double

    <JsonProperty("exportTotalAmount")>
    Public Property ExportTotalAmount As Double

    <JsonProperty("exportNetAmount")>
    Public Property ExportNetAmount As Double

    <JsonProperty("exportTaxAmount")>
    Public Property ExportTaxAmount As Double

    <JsonProperty("exportExemptAmount")>
    Public Property ExportExemptAmount As Double

    <JsonProperty("commissionRate")>
    Public Property CommissionRate As Double

    <JsonProperty("commissionNetAmount")>
    Public Property CommissionNetAmount As Double

    <JsonProperty("commissionTaxAmount")>
    Public Property CommissionTaxAmount As Double

    <JsonProperty("commissionTotalAmount")>
    Public Property CommissionTotalAmount As Double

    <JsonProperty("percentageTaxWithheld")>
    Public Property PercentageTaxWithheld As Double

    <JsonProperty("purchaseTaxAmount")>
    Public Property PurchaseTaxAmount As Double

    <JsonProperty("purchaseTotalAmount")>
    Public Property PurchaseTotalAmount As Double

    <JsonProperty("address")>
    Public Property Address As String

    <JsonProperty("municipality")>
    Public Property Municipality As String

    <JsonProperty("city")>
    Public Property City As String

    <JsonProperty("urlTimbre")>
    Public Property UrlTimbre As Object

    <JsonProperty("urlPublicView")>
    Public Property UrlPublicView As String

    <JsonProperty("urlPdf")>
    Public Property UrlPdf As String

    <JsonProperty("urlPublicViewOriginal")>
    Public Property UrlPublicViewOriginal As String

    <JsonProperty("urlPdfOriginal")>
    Public Property UrlPdfOriginal As String

    <JsonProperty("token")>
    Public Property Token As String

    <JsonProperty("state")>
    Public Property State As Integer

    <JsonProperty("commercialState")>
    Public Property CommercialState As Integer

    <JsonProperty("urlXml")>
    Public Property UrlXml As String

    <JsonProperty("ted")>
    Public Property Ted As Object

    <JsonProperty("salesId")>
    Public Property SalesId As Object

    <JsonProperty("informedSii")>
    Public Property InformedSii As Integer

    <JsonProperty("responseMsgSii")>
    Public Property ResponseMsgSii As Object

    ''' <summary>
    ''' This key is snake_case, unlike most of the others, and only this attribute binds it to
    ''' DocumentType.
    ''' </summary>
    <JsonProperty("document_type")>
    Public Property DocumentType As DocumentType

    ''' <summary>
    ''' Nested objects stay Nothing when their key is missing or null, so callers must check them
    ''' before dereferencing.
    ''' </summary>
    <JsonProperty("client")>
    Public Property Client As Cliente

    <JsonProperty("office")>
    Public Property Office As Office

    <JsonProperty("user")>
    Public Property User As User

    <JsonProperty("coin")>
    Public Property Coin As Coin

    <JsonProperty("references")>
    Public Property References As References

    <JsonProperty("document_taxes")>
    Public Property DocumentTaxes As DocumentTaxes

    <JsonProperty("details")>
    Public Property Details As Details

    <JsonProperty("sellers")>
    Public Property Sellers As Sellers

    <JsonProperty("attributes")>
    Public Property Attributes As Attributes
End Class
End Namespace
