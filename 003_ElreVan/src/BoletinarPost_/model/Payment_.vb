' Carries one payment record; JsonProperty binds each property to the JSON key recordDate, amount
' or paymentTypeId.
Imports Newtonsoft.Json

Namespace BoletinarPost_.model
    Public Class Payment_
        <JsonProperty("recordDate")>
        Public Property RecordDate As Integer
        <JsonProperty("amount")>
        Public Property Amount As Double
        <JsonProperty("paymentTypeId")>
        Public Property PaymentTypeId As Integer
    End Class

End Namespace
