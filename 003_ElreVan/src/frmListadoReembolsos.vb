''' <summary>
''' Form that hosts the WPF ListadoReembolsos control inside ElementHost1 when it loads.
''' </summary>
Public Class frmListadoReembolsos
    Public Property User_ID As String

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.ElementHost1.Child = New MerchantBLLWPF.Formas.ListadoReembolsos
    End Sub
End Class
