' Maps a paged JSON list response: Count, Limit and Offset describe the page, Items holds its
' entries, and Error holds an error message.
Imports Newtonsoft.Json

Namespace Response_detail_doc.Model
Public Class ResponseDetailDoc
    <JsonProperty("href")>
    Public Property Href As Uri

    <JsonProperty("count")>
    Public Property Count As Long

    <JsonProperty("limit")>
    Public Property Limit As Long

    <JsonProperty("offset")>
    Public Property Offset As Long

    <JsonProperty("items")>
    Public Property Items As List(Of Item)

    <JsonProperty("error")>
    Public Property [Error] As String

End Class

End Namespace
