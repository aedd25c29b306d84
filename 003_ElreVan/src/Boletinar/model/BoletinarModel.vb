' Declares small link objects for JSON. Each class maps an href key, and five of them
' (DocumentType, Cliente, Office, User, Coin) also map an id key, through Newtonsoft.Json
' JsonProperty attributes. The classes hold no logic and do not refer to one another, so the
' serializer fills or reads each one on its own.
Imports Newtonsoft.Json

Namespace Boletinar.model

    Public Class DocumentType
        <JsonProperty("href")>
        Public Property Href As String

        <JsonProperty("id")>
        Public Property Id As String
    End Class

    Public Class Cliente
        <JsonProperty("href")>
        Public Property Href As String

        <JsonProperty("id")>
        Public Property Id As String
    End Class

    Public Class Office
        <JsonProperty("href")>
        Public Property Href As String

        <JsonProperty("id")>
        Public Property Id As String
    End Class

    Public Class User
        <JsonProperty("href")>
        Public Property Href As String

        <JsonProperty("id")>
        Public Property Id As String
    End Class

    Public Class Coin
        <JsonProperty("href")>
        Public Property Href As String

        <JsonProperty("id")>
        Public Property Id As String
    End Class

    ''' <summary>
    ''' Unlike the five classes above, References and the four classes after it have no Id. An id
    ''' key in the JSON is therefore dropped on reading under default serializer settings.
    ''' </summary>
    Public Class References
        <JsonProperty("href")>
        Public Property Href As String
    End Class

    Public Class DocumentTaxes
        <JsonProperty("href")>
        Public Property Href As String
    End Class

    Public Class Details
        <JsonProperty("href")>
        Public Property Href As String
    End Class

    Public Class Sellers
        <JsonProperty("href")>
        Public Property Href As String
    End Class

    Public Class Attributes
        <JsonProperty("href")>
        Public Property Href As String
    End Class

End Namespace
