' Carries a call's outcome: status, untyped response object, unauthorized flag, and error value
' and code.
Namespace ElreVan.Helpers

    Public Class GenericResponse
        Public Property Status As String
        Public Property Response As Object
        Public Property Unauthorized As Boolean
        Public Property ErrorValue As String
        Public Property ErrorCode As String
    End Class

End Namespace
