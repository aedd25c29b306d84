Module ModelZoho
    ''' <summary>
    ''' Searches a Zoho Creator report; returns the JSON reply (code "3000" when found).
    ''' </summary>
    Public Function _SearchInZohoForms(app_name As String, report_name As String, criteria As String) As String
        Throw New NotImplementedException("Pending: Zoho sync (SyncZoho)")
    End Function

    Public Sub _UpdateZohoRecord(app_name As String, report_name As String, record_id As String, json As String)
        Throw New NotImplementedException("Pending: Zoho sync (SyncZoho)")
    End Sub
End Module
