Imports MySqlConnector
Imports Newtonsoft.Json.Linq
Imports RestSharp

''' <summary>
''' Holds one function that queries the FedEx track service and reduces its answer to a small JSON
''' status.
''' </summary>
Module ModelFedex
    ''' <summary>
    ''' FedEx tracking status of a shipment as JSON {"error": "0", "msg": status}, or {"error": "1", "msg": reason}
    ''' when FedEx doesn't know the number or refuses the request. The track service's address and key are the
    ''' m_configuration rows ENDPOINT_FEDEXTRACKING and ENDPOINT_FEDEXTRACKING_KEY.
    ''' </summary>
    Public Function _getFedexShippingStatus(tracking_number As String) As String
        ' The same command is reused: first for the service address, then, with new text, for the
        ' bearer key.
        Dim cmd As New MySqlCommand("SELECT value FROM m_configuration WHERE name = 'ENDPOINT_FEDEXTRACKING'")
        Dim client As New RestClient(_execScalar(cmd))
        cmd.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENDPOINT_FEDEXTRACKING_KEY'"
        Dim request As New RestRequest(Method.POST)
        request.AddHeader("Authorization", "Bearer " & _execScalar(cmd))
        Dim body As New JObject(New JProperty("includeDetailedScans", False),
                                New JProperty("trackingInfo", New JArray(New JObject(New JProperty("trackingNumberInfo", New JObject(New JProperty("trackingNumber", tracking_number)))))))
        request.AddParameter("application/json", body.ToString(), ParameterType.RequestBody)
        Dim response As IRestResponse = client.Execute(request)
        ' The exchange is logged before any parsing, so refused or unreadable answers are recorded
        ' too.
        _addRequestTrack(body.ToString(), response.Content, "0", "0", "FedexTracking")

        ' The result starts as an error; only the branch with a track result and no error sets
        ' error to 0.
        Dim result As New JObject(New JProperty("error", "1"), New JProperty("msg", response.ErrorMessage))
        Try
            Dim reply = JObject.Parse(response.Content)
            ' Only the first result is read, because only one tracking number is sent.
            Dim track = reply.SelectToken("output.completeTrackResults[0].trackResults[0]")
            If track Is Nothing Then
                ' Without any track result, the top-level errors message is reported instead.
                result("msg") = reply.SelectToken("errors[0].message")
            ElseIf track("error") IsNot Nothing Then
                result("msg") = track.SelectToken("error.message")
            Else
                result("error") = "0"
                ' For example, a latest status description of Delivered yields
                ' {"error":"0","msg":"Delivered"}.
                result("msg") = track.SelectToken("latestStatusDetail.description")
            End If
        Catch ex As Exception
            ' Content that isn't JSON reports the parser's exception message.
            result("msg") = ex.Message
        End Try
        Return result.ToString()
    End Function
End Module
