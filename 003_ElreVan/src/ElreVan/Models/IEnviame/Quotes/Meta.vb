' Response metadata; exec_seconds arrives as text, not a number.
Namespace ElreVan.Models.IEnviame.Quotes
Public Class Meta
    <Newtonsoft.Json.JsonProperty("exec_seconds")>
    Public Property exec_seconds As String
End Class
End Namespace
