' Maps a client record to the camelCase JSON keys named in the JsonProperty attributes, so
' Newtonsoft.Json reads and writes these keys instead of the property names.
Imports Newtonsoft.Json

Namespace BoletinarPost_.model
Public Class Client_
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

    ''' <summary>
    ''' This flag and CompanyOrPerson are Integer, so they are written as JSON numbers rather than
    ''' booleans or strings.
    ''' </summary>
    <JsonProperty("isForeigner")>
    Public Property IsForeigner As Integer

    <JsonProperty("companyOrPerson")>
    Public Property CompanyOrPerson As Integer
End Class
End Namespace
