''' <summary>
''' Asks for the reason of a cancellation. Cancel_Reason holds the reason entered when Aceptar closes
''' the dialog, and an empty string when it closes any other way.
''' </summary>
Public Class WarehouseCancelationList
    Public EsCancelacion As Boolean
    Public Cancel_Reason As String = ""

    Private Sub WarehouseCancelationList_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Cancel_Reason = If(Me.DialogResult = System.Windows.Forms.DialogResult.OK, ReasonCB.Text.Trim, "")
    End Sub
End Class
