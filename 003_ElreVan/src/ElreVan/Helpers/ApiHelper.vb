' Sends HTTP requests through RestSharp and turns the reply into a GenericResponse that holds the
' status text, the deserialized body or an unauthorized flag. ApiManagerDBAsync first reads the
' endpoint's URL, method, default headers and default parameters from the m_configuration_apis
' table, while ApiManagerAsync takes them straight from the caller's ApiManagerParams. After the
' call, both methods may save the request body and response text to pcg_request, check the
' response against the caller's NormalizedErrors, and map the status code to a result. Both return
' Nothing on any exception and on status codes they do not handle.
Imports ElreVan.ElreVan.Models.DB
Imports RestSharp

Namespace ElreVan.Helpers
Public Class ApiHelper
    ''' <summary>
    ''' Writes the configured Url and Method back into the caller's oParams, so the same object
    ''' holds the resolved values after the call; the request and response are logged only when both
    ''' Source and saleOrderId are non-empty.
    ''' </summary>
    Public Async Function ApiManagerDBAsync(Of T)(ByVal oParams As ApiManagerParams, Optional ByVal saleOrderId As String = Nothing) As Task(Of GenericResponse)
        Dim result As New GenericResponse
        Dim headers = New Dictionary(Of String, String)
        Dim parameters = New Dictionary(Of String, String)
        Try
            ' Only the first matching row is used; if no row matches, Rows(0) throws and the outer
            ' Catch returns Nothing.
            Dim selectCommand As New MySqlConnector.MySqlCommand("select * from m_configuration_apis WHERE nombreEndpoint = @nombreEndpoint;")
            selectCommand.Parameters.AddWithValue("@nombreEndpoint", oParams.EndpointNameDB)
            Dim pcgUrlTable As DataTable = ModelMain._GetDataTable(selectCommand)
            oParams.Url = pcgUrlTable.Rows(0)("url").ToString
            Dim urlKey As String = pcgUrlTable.Rows(0)("url_key").ToString
            ' method_type is parsed case-insensitively as a RestSharp Method name, so "get" and
            ' "GET" give the same value; an unknown name throws and ends in Nothing.
            oParams.Method = [Enum].Parse(GetType(Method), pcgUrlTable.Rows(0)("method_type").ToString, True)
            Dim headerKey = pcgUrlTable.Rows(0)("header_key").ToString
            Dim headerValues = pcgUrlTable.Rows(0)("header_values").ToString
            Dim paramsKey = pcgUrlTable.Rows(0)("params_key").ToString
            Dim paramsValues = pcgUrlTable.Rows(0)("params_values").ToString
            Dim oType = Type.GetType(pcgUrlTable.Rows(0)("class_response").ToString)

            ' URL placeholders are written as #name, e.g. ".../orders/#id" with UrlParameters {id:
            ' 42} becomes ".../orders/42"; Replace changes every occurrence.
            If oParams.UrlParameters IsNot Nothing AndAlso oParams.UrlParameters.Count > 0 Then
                For Each parameter In oParams.UrlParameters
                    oParams.Url = oParams.Url.Replace($"#{parameter.Key}", $"{parameter.Value}")
                Next
            End If

            ' Configured headers are added only when the caller also passes at least one header; a
            ' repeated name in header_key makes Add throw, which returns Nothing.
            If Not String.IsNullOrEmpty(headerKey) AndAlso oParams.Headers IsNot Nothing AndAlso oParams.Headers.Count > 0 Then
                'Inicializado el headers
                For Each acceptableType In headerKey.Split("|")
                    headers.Add(acceptableType, "")
                Next

                'Agregados los values a su key respectivo
                For i As Integer = 0 To headerKey.Split("|").Length - 1
                    ' Keys and values are paired by position in their pipe-separated lists, e.g.
                    ' header_key "Accept|Token" with header_values "json|abc" gives Accept=json
                    ' and Token=abc; headers that were empty before this step keep the key order
                    ' here.
                    headers(headers.ElementAt(i).Key) = headerValues.Split("|")(i)
                Next
                'Validación por si el usuento ha modificado los headers para que sean reemplazados
                If oParams.Headers IsNot Nothing Then
                    For Each header In oParams.Headers
                        headers(header.Key) = header.Value
                    Next
                End If
            End If

            ' Same rules as the headers: the defaults in params_key and params_values are added
            ' only when the caller passes parameters, and the caller's values then override or add
            ' entries.
            If Not String.IsNullOrEmpty(paramsKey) AndAlso oParams.Parameters IsNot Nothing AndAlso oParams.Parameters.Count > 0 Then
                'Inicializado el parameters
                For Each acceptableType In paramsKey.Split("|")
                    parameters.Add(acceptableType, "")
                Next

                'Agregados los values a su key respectivo
                For i As Integer = 0 To paramsKey.Split("|").Length - 1
                    parameters(parameters.ElementAt(i).Key) = paramsValues.Split("|")(i)
                Next
                'Validación por si el usuento ha modificado los parameters para que sean reemplazados
                If oParams.Parameters IsNot Nothing Then
                    For Each parameter In oParams.Parameters
                        parameters(parameter.Key) = parameter.Value
                    Next
                End If
            End If

            ' The full URL is the client base, and the request uses an empty resource path.
            Dim restClient = New RestClient(oParams.Url)
            Dim request = New RestRequest("", oParams.Method)
            If headers IsNot Nothing AndAlso headers.Count > 0 Then request.AddHeaders(headers)
            If parameters IsNot Nothing AndAlso parameters.Count > 0 Then
                For Each parameter In parameters
                    request.AddParameter(parameter.Key, parameter.Value)
                Next
            End If
            'SI ES QUE EXISTE EL BODY (post, put, patch) se añade como jsonBody
            If Not String.IsNullOrEmpty(oParams.Body) Then request.AddJsonBody(oParams.Body)
            Dim response = Await restClient.ExecuteAsync(request)
            'Si el source es diferente de nulo o vacío se guarda el request/response enviado en validaciones
            If Not String.IsNullOrEmpty(oParams.Source) AndAlso Not String.IsNullOrEmpty(saleOrderId) Then
                ' purchase_order_id is always stored as 0 and user_id as 1, with the time taken
                ' from the database's NOW().
                Dim insertCommand As New MySqlConnector.MySqlCommand("INSERT INTO pcg_request (request_str, response_str, purchase_order_id, sale_order_id, date_created, source, user_id) " &
                                     "VALUES (@request_str, @response_str, 0, @sale_order_id, NOW(), @source, 1)")
                insertCommand.Parameters.AddWithValue("@request_str", oParams.Body)
                insertCommand.Parameters.AddWithValue("@response_str", response.Content)
                insertCommand.Parameters.AddWithValue("@sale_order_id", saleOrderId)
                insertCommand.Parameters.AddWithValue("@source", oParams.Source)
                ModelMain._InsertUpdateData(insertCommand)
            End If
            ' A response that contains any NormalizedErrors key returns Nothing before the status
            ' code is looked at.
            If oParams.NormalizedErrors IsNot Nothing Then
                For Each [error] In oParams.NormalizedErrors
                    If response.Content.Contains([error].Key) Then Return Nothing
                Next
            End If
            result.Status = response.StatusCode.ToString
            ' For 200 to 202, T set to IRestResponse returns the raw response; any other T is
            ' deserialized from the JSON content. A 500 without "Expired token" still returns a
            ' result with only Status set.
            Select Case response.StatusCode
                Case 200 To 202
                    result.Response = If(GetType(T) Is GetType(IRestResponse), response, Newtonsoft.Json.JsonConvert.DeserializeObject(Of T)(response.Content))
                Case 500
                    If response.Content.Contains("Expired token") Then
                        result.Unauthorized = True
                    End If
                Case 401
                    result.Unauthorized = True
                Case Else
                    Return Nothing
            End Select
            Return result
        Catch ex As Exception
            ' Any failure here (missing configuration, bad enum name, duplicate key, network or
            ' JSON error) gives the same Nothing, so callers cannot tell the causes apart.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The caller supplies Url, Method and Format directly. When Source is set and order carries a
    ''' sale_order_id, the request and response are logged.
    ''' </summary>
    Public Shared Async Function ApiManagerAsync(Of T)(ByVal oParams As ApiManagerParams, Optional ByVal order As RequiredCarriersProps = Nothing) As Task(Of GenericResponse)
        ' Shared, and needs no configuration lookup; Url, Method and Format come from oParams as
        ' given.
        Dim result As New GenericResponse
        Try
            Dim restClient = New RestClient(oParams.Url)
            Dim request = New RestRequest("", oParams.Method, oParams.Format)
            If oParams.Headers IsNot Nothing Then
                request.AddHeaders(oParams.Headers)
            End If
            If oParams.Parameters IsNot Nothing Then
                For Each parameter In oParams.Parameters
                    ' With QueryParam set, every parameter goes into the query string; otherwise
                    ' AddParameter lets RestSharp place it according to the method.
                    If oParams.QueryParam Then
                        request.AddQueryParameter(parameter.Key, parameter.Value)
                    Else
                        request.AddParameter(parameter.Key, parameter.Value)
                    End If
                Next
            End If
            'SI ES QUE EXISTE EL BODY (post, put, patch) se añade como jsonBody
            If Not String.IsNullOrEmpty(oParams.Body) Then request.AddJsonBody(oParams.Body)
            Dim response = Await restClient.ExecuteAsync(request)
            'Si el source es diferente de nulo o vacío se guarda el request/response enviado en validaciones
            If Not String.IsNullOrEmpty(oParams.Source) AndAlso order IsNot Nothing AndAlso Not String.IsNullOrEmpty(order.sale_order_id) Then
                Dim insertCommand As New MySqlConnector.MySqlCommand("INSERT INTO pcg_request (request_str, response_str, purchase_order_id, sale_order_id, date_created, source, user_id) " &
                                     "VALUES (@request_str, @response_str, 0, @sale_order_id, NOW(), @source, 1)")
                insertCommand.Parameters.AddWithValue("@request_str", oParams.Body)
                insertCommand.Parameters.AddWithValue("@response_str", response.Content)
                insertCommand.Parameters.AddWithValue("@sale_order_id", order.sale_order_id)
                insertCommand.Parameters.AddWithValue("@source", oParams.Source)
                ModelMain._InsertUpdateData(insertCommand)
            End If
            ' Unlike ApiManagerDBAsync, a matched error with Source set returns a result that has
            ' only ErrorCode (Item2 of the matched value) filled in; without Source it returns
            ' Nothing.
            If oParams.NormalizedErrors IsNot Nothing Then
                For Each [error] In oParams.NormalizedErrors
                    If response.Content.Contains([error].Key) Then
                        If Not String.IsNullOrEmpty(oParams.Source) Then
                            result.ErrorCode = [error].Value.Item2
                            Return result
                        Else
                            Return Nothing
                        End If
                    End If
                Next
            End If
            result.Status = response.StatusCode.ToString
            Select Case response.StatusCode
                Case 200 To 202
                    ' A success body that holds "Expired access token" is treated as unauthorized,
                    ' and a deserialization failure keeps the result, with its Status, and sets
                    ' Response to Nothing rather than failing the whole call.
                    Try
                        If response.Content.Contains("Expired access token") Then
                            result.Unauthorized = True
                        Else
                            result.Response = If(GetType(T) Is GetType(IRestResponse), response, Newtonsoft.Json.JsonConvert.DeserializeObject(Of T)(response.Content))
                        End If

                    Catch ex As Exception
                        result.Response = Nothing
                    End Try
                Case 500
                    If response.Content.Contains("Expired token") Then
                        result.Unauthorized = True
                    End If
                Case 401
                    result.Unauthorized = True
                Case Else
                    ' Any status outside 200 to 202, 401 and 500 returns Nothing, just as an
                    ' exception does.
                    Return Nothing
            End Select
            Return result
        Catch ex As Exception
            Return Nothing
        End Try
    End Function



End Class
End Namespace
