Module ModelElektra
    Public Sub _EK_starthandling(reference_order_number, token)
        Throw New NotImplementedException("Pending: Elektra marketplace (ActualizaEstatusMkp)")
    End Sub
End Module
