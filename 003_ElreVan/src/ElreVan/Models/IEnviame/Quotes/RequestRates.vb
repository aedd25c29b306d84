Namespace ElreVan.Models.IEnviame.Quotes
''' <summary>
''' The rate query values that IEnviame sends as query-string parameters.
''' </summary>
Public Class RequestRates
    Public Property weight As Double
    Public Property to_place As String
    Public Property from_place As String
    Public Property length As String
    Public Property height As String
    Public Property width As String
    Public Property declared_value As Double
End Class
End Namespace
