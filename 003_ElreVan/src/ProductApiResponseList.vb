''' <summary>
''' Its Load event handler is empty, so loading runs nothing.
''' </summary>
Public Class ProductApiResponseList

    Private Sub ProductApiResponseList_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub
End Class
