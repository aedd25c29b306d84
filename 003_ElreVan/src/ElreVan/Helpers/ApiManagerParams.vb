' Holds the settings for one REST request using RestSharp types: target URL, HTTP method, body
' format, and dictionaries of URL parameters, parameters and headers.
Imports RestSharp

Namespace ElreVan.Helpers

    Public Class ApiManagerParams
        Public Property Url As String
        Public Property Source As String
        Public Property EndpointNameDB As String
        Public Property Body As String
        Public Property Method As Method
        Public Property QueryParam As Boolean
        Public Property Format As DataFormat
        Public Property UrlParameters As Dictionary(Of String, String)
        Public Property Parameters As Dictionary(Of String, String)
        Public Property Headers As Dictionary(Of String, String)
        ''' <summary>
        ''' Each value is a two-string tuple, read by position as Item1 and Item2.
        ''' </summary>
        Public Property NormalizedErrors As Dictionary(Of String, (String, String))
    End Class

End Namespace
