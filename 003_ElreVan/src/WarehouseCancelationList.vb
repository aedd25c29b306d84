''' <summary>
''' Asks for the reason of a cancellation. Cancel_Reason holds the reason entered when Aceptar closes
''' the dialog, and an empty string when it closes any other way.
''' </summary>
Public Class WarehouseCancelationList
    Public EsCancelacion As Boolean
    Public Cancel_Reason As String = ""

    ''' <summary>
    ''' The default instance is shown again for each run: the last run's answer (Mono keeps DialogResult) is not reused.
    ''' </summary>
    Private Sub WarehouseCancelationList_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Visible Then Me.DialogResult = System.Windows.Forms.DialogResult.None
    End Sub

    Private Sub WarehouseCancelationList_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Cancel_Reason = If(Me.DialogResult = System.Windows.Forms.DialogResult.OK, ReasonCB.Text.Trim, "")
    End Sub
End Class
