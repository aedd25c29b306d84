Imports MySqlConnector
Imports RestSharp

Module ModelZoho
    ''' <summary>
    ''' Searches a Zoho Creator report with criteria given as "Field=value&amp;Field=value"; returns the JSON reply
    ''' (code "3000" when found, each record an "included" entry of type "data"). The service's address and token
    ''' are the m_configuration rows ENDPOINT_ZOHO and ENDPOINT_ZOHO_TOKEN.
    ''' </summary>
    Public Function _SearchInZohoForms(app_name As String, report_name As String, criteria As String) As String
        Dim response = _ZohoRequest(Method.GET, app_name & "/report/" & report_name & "?" & criteria, Nothing)
        _addRequestTrack(app_name & "/" & report_name & "?" & criteria, response.Content, "0", "0", "ZohoSearch")
        Return response.Content
    End Function

    ''' <summary>
    ''' Updates the fields given in json ({"data": {...}}) of one record of a Zoho Creator report.
    ''' </summary>
    Public Sub _UpdateZohoRecord(app_name As String, report_name As String, record_id As String, json As String)
        Dim response = _ZohoRequest(Method.PATCH, app_name & "/report/" & report_name & "/" & record_id, json)
        _addRequestTrack(json, response.Content, "0", "0", "ZohoUpdate")
    End Sub

    Private Function _ZohoRequest(method As Method, resource As String, json As String) As IRestResponse
        Dim cmd As New MySqlCommand("SELECT value FROM m_configuration WHERE name = 'ENDPOINT_ZOHO'")
        Dim client As New RestClient(_execScalar(cmd).TrimEnd("/"c) & "/" & resource)
        cmd.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENDPOINT_ZOHO_TOKEN'"
        Dim request As New RestRequest(method)
        request.AddHeader("Authorization", "Zoho-oauthtoken " & _execScalar(cmd))
        If json IsNot Nothing Then request.AddParameter("application/json", json, ParameterType.RequestBody)
        Return client.Execute(request)
    End Function
End Module
