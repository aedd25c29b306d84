' Describes a nested JSON document. Root is the top-level object: it holds document type, office
' and date fields, a list of Detail lines, one Client and a list of Payment entries. Each property
' carries a JsonProperty name, so Newtonsoft.Json reads and writes camelCase keys while the VB
' side uses Pascal case. No property has a default value or validation, so whatever the caller
' sets is serialized as it is.
Imports Newtonsoft.Json

Namespace Boletinar.model

    ''' <summary>
    ''' One line item. NetUnitValue is a Double, but Quantity and Discount are Integer, so they
    ''' carry whole numbers only; for example, a quantity of 2 is written as "quantity": 2.
    ''' </summary>
    Public Class Detail
        <JsonProperty("netUnitValue")>
        Public Property NetUnitValue As Double

        <JsonProperty("quantity")>
        Public Property Quantity As Integer

        <JsonProperty("taxId")>
        Public Property TaxId As String

        <JsonProperty("comment")>
        Public Property Comment As String

        <JsonProperty("sku")>
        Public Property Sku As String

        <JsonProperty("discount")>
        Public Property Discount As Integer
    End Class

    Public Class Client
        <JsonProperty("code")>
        Public Property Code As String

        <JsonProperty("firstName")>
        Public Property FirstName As String

        <JsonProperty("lastName")>
        Public Property LastName As String

        <JsonProperty("city")>
        Public Property City As String

        <JsonProperty("company")>
        Public Property Company As String

        <JsonProperty("municipality")>
        Public Property Municipality As String

        <JsonProperty("activity")>
        Public Property Activity As String

        <JsonProperty("address")>
        Public Property Address As String

        <JsonProperty("email")>
        Public Property Email As String

        <JsonProperty("isForeigner")>
        Public Property IsForeigner As Integer

        <JsonProperty("companyOrPerson")>
        Public Property CompanyOrPerson As Integer
    End Class

    Public Class Payment
        <JsonProperty("recordDate")>
        Public Property RecordDate As Integer

        <JsonProperty("amount")>
        Public Property Amount As Double

        <JsonProperty("paymentTypeId")>
        Public Property PaymentTypeId As Integer
    End Class

    Public Class Root
        <JsonProperty("documentTypeId")>
        Public Property DocumentTypeId As String

        <JsonProperty("officeId")>
        Public Property OfficeId As String

        <JsonProperty("emissionDate")>
        Public Property EmissionDate As Integer

        <JsonProperty("expirationDate")>
        Public Property ExpirationDate As Integer

        ''' <summary>
        ''' Holds Detail items, not instances of the Details class in the other model file, which
        ''' carries only an href. A list left as Nothing is written as null under default serializer
        ''' settings.
        ''' </summary>
        <JsonProperty("details")>
        Public Property Details As IList(Of Detail)

        <JsonProperty("client")>
        Public Property Client As Client

        <JsonProperty("payments")>
        Public Property Payments As IList(Of Payment)

        <JsonProperty("salesId")>
        Public Property SalesId As String

        <JsonProperty("declareSii")>
        Public Property declareSii As Integer

        <JsonProperty("sendEmail")>
        Public Property SendEmail As String

    End Class


End Namespace
