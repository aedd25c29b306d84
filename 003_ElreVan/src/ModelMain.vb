' Wraps database access, REST calls and PDF splitting for the forms of the application. The
' database helpers hand each command's text and parameters to clsConexion and turn empty results
' into Nothing, zero or False. The plain-named helpers use the default connection and the _MX
' helpers use the db_conn_mx one. _ApiManagerAsync builds and sends a RestSharp request, logs it
' through _InsertUpdateData, and maps the reply into a GenericResponse. Several members read or
' write MDIParent1 labels, so that form must exist before they are called.
Imports System.IO
Imports System.Net
Imports MerchantBLLWPF.Modelos
Imports ElreVan.ElreVan.Helpers
Imports ElreVan.ElreVan.Models
Imports ElreVan.ElreVan.Models.DB
Imports ElreVan.ElreVan_MX
Imports MySqlConnector
Imports Newtonsoft.Json
Imports RestSharp
Imports iTextSharp.text
Imports iTextSharp.text.pdf

Module ModelMain
    ''' <summary>
    ''' Under Mono, System.Web reads the web configuration the first time it encodes a text (RestSharp does so
    ''' for query values), and from then on the program's App.config (connection strings, settings) reads as
    ''' empty. The plain encoder is set before any call, so it is never read.
    ''' </summary>
    Sub New()
        System.Web.Util.HttpEncoder.Current = System.Web.Util.HttpEncoder.Default
    End Sub

    ''' <summary>
    ''' Returns the first column of the first row as text; with no rows the literal 0 is converted
    ''' implicitly, so callers receive "0" rather than Nothing.
    ''' </summary>
    Public Function _execScalar(ByVal cmd As MySqlCommand) As String
        Dim db As New clsConexion
        Dim dt As DataTable = db.TraeDataTable(cmd.CommandText, cmd.Parameters.ToArray, CommandType.Text)

        If dt.Rows.Count > 0 Then
            Return dt.Rows(0)(0).ToString
        Else
            Return 0
        End If
    End Function
    Public Function _GetDataSet(ByVal cmd As MySqlCommand, ByVal dsName As String) As DataSet

        ' This connection is built only to show its DataSource in the status label; the query
        ' itself runs through clsConexion.TraeDataSet.
        Dim myConn_MySql As New MySqlConnection(System.Configuration.ConfigurationManager.ConnectionStrings("db_conn").ConnectionString)
        MDIParent1.MDIStatus_lbl.Text = myConn_MySql.DataSource

        Dim db As New clsConexion
        Dim DsData As DataSet = db.TraeDataSet(cmd.CommandText, cmd.Parameters.ToArray, CommandType.Text)


        ' A DataSet with no tables comes back as Nothing, so callers must test for Nothing rather
        ' than for Tables.Count.
        If DsData.Tables.Count > 0 Then
            Return DsData
        Else
            Return Nothing
        End If
    End Function
    Public Function _GetDataTable(ByVal cmd As MySqlCommand) As DataTable

        Dim db As New clsConexion
        Dim dt As DataTable = db.TraeDataTable(cmd.CommandText, cmd.Parameters.ToArray, CommandType.Text)


        ' A table with zero rows is returned as Nothing, not as an empty DataTable.
        If dt.Rows.Count > 0 Then
            Return dt
        Else
            Return Nothing
        End If
    End Function
    Public Function _InsertUpdateData(ByVal cmd As MySqlCommand) As Boolean

        Dim db As New clsConexion
        Dim res As Integer = db.EjecutaConsulta(cmd.CommandText, cmd.Parameters.ToArray, CommandType.Text)

        ' Only a result of exactly zero maps to False; any other value, negative ones included,
        ' maps to True.
        If res = 0 Then
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' The _MX helpers mirror the four above but call the _MX methods of clsConexion, and
    ''' _GetDataSet_MX reads the db_conn_mx connection string.
    ''' </summary>
    Public Function _execScalar_MX(ByVal cmd As MySqlCommand) As String
        Dim db As New clsConexion
        Dim dt As DataTable = db.TraeDataTable_MX(cmd.CommandText, cmd.Parameters.ToArray, CommandType.Text)

        If dt.Rows.Count > 0 Then
            Return dt.Rows(0)(0).ToString
        Else
            Return 0
        End If
    End Function
    Public Function _GetDataSet_MX(ByVal cmd As MySqlCommand, ByVal dsName As String) As DataSet

        Dim myConn_MySql As New MySqlConnection(System.Configuration.ConfigurationManager.ConnectionStrings("db_conn_mx").ConnectionString)
        MDIParent1.MDIStatus_lbl.Text = myConn_MySql.DataSource

        Dim db As New clsConexion
        Dim DsData As DataSet = db.TraeDataSet_MX(cmd.CommandText, cmd.Parameters.ToArray, CommandType.Text)


        If DsData.Tables.Count > 0 Then
            Return DsData
        Else
            Return Nothing
        End If
    End Function
    Public Function _GetDataTable_MX(ByVal cmd As MySqlCommand) As DataTable

        Dim db As New clsConexion
        Dim dt As DataTable = db.TraeDataTable_MX(cmd.CommandText, cmd.Parameters.ToArray, CommandType.Text)


        If dt.Rows.Count > 0 Then
            Return dt
        Else
            Return Nothing
        End If
    End Function
    Public Function _InsertUpdateData_MX(ByVal cmd As MySqlCommand) As Boolean

        Dim db As New clsConexion
        Dim res As Integer = db.EjecutaConsulta_MX(cmd.CommandText, cmd.Parameters.ToArray, CommandType.Text)

        If res = 0 Then
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Returns the text between the first StartString and the next EndString after it, with case
    ''' ignored; it returns "" when StartString is absent or when any step throws.
    ''' </summary>
    Public Function _ScrapBetween(HtmlBody As String, StartString As String, EndString As String)
        Dim iStart As Integer
        Dim iEnd As Integer

        Dim TxtResult As String
        Dim TxtResult2 As String

        Try
            iStart = InStr(1, HtmlBody, StartString, vbTextCompare)
            If iStart = 0 Then Return ""
            ' InStr is 1-based and Substring is 0-based, so this cuts off everything before the
            ' second character of StartString. For example, "ab<x>hello</x>" with "<x>" gives
            ' iStart 3 and "x>hello</x>".
            TxtResult = HtmlBody.Substring(iStart)
            iEnd = InStr(1, TxtResult, EndString, vbTextCompare)
            ' Continuing the example, iEnd is 8, so Substring(2, 8-3) yields "hello". If EndString
            ' is missing, iEnd is 0, the length goes negative, and the Catch returns "".
            TxtResult2 = TxtResult.Substring(Len(StartString) - 1, iEnd - Len(StartString))

            _ScrapBetween = TxtResult2
        Catch ex As Exception
            _ScrapBetween = ""
        End Try
    End Function
    ''' <summary>
    ''' Logs one request/response pair into pcg_request, stamping NOW() and the user ID shown in
    ''' MDIParent1; the Boolean from _InsertUpdateData is ignored.
    ''' </summary>
    Public Sub _addRequestTrack(request_str, response_str, purchase_order_id, sale_order_id, source)
        Dim cmd As New MySqlCommand
        cmd.CommandText = "INSERT INTO `pcg_request` (`request_str`, `response_str` , `purchase_order_id`, `sale_order_id`, `date_created`, `source`, user_id) VALUES ( @request_str, @response_str, @purchase_order_id, @sale_order_id, NOW(), @source, @user_id);"

        cmd.Parameters.AddWithValue("@request_str", request_str)
        cmd.Parameters.AddWithValue("@response_str", response_str)
        cmd.Parameters.AddWithValue("@purchase_order_id", purchase_order_id)
        cmd.Parameters.AddWithValue("@sale_order_id", sale_order_id)
        cmd.Parameters.AddWithValue("@source", source)
        cmd.Parameters.AddWithValue("@user_id", MDIParent1.UserID_lbl.Text)

        _InsertUpdateData(cmd)
    End Sub
    ''' <summary>
    ''' Pumps the message queue sec+1 times, so sec=3 gives four DoEvents calls. There is no delay
    ''' between calls, so the time taken depends only on pending messages. CType throws if sec
    ''' cannot be converted to Integer.
    ''' </summary>
    Public Sub TestDoEvents(sec)
        Dim seconds As Integer = CType(sec, Integer)
        Dim i As Integer
        For i = 0 To seconds
            My.Application.DoEvents()
        Next
    End Sub

    ''' <summary>
    ''' Sends a synchronous request to the full url (the resource is empty) and returns RestSharp's
    ''' response, or Nothing if building or executing the request throws.
    ''' </summary>
    Public Function _ApiHandler(url As String, method As RestSharp.Method, Optional headers As Dictionary(Of String, String) = Nothing, Optional parameters As Dictionary(Of String, String) = Nothing, Optional body As String = Nothing)

        Try
            Dim oClient As New RestClient(url)
            Dim oRequest As New RestRequest("", method, DataFormat.Json)
            If headers IsNot Nothing Then
                oRequest.AddHeaders(headers)
            End If
            If parameters IsNot Nothing Then
                For Each item In parameters
                    ' AddParameter leaves placement to RestSharp's default for the method rather
                    ' than forcing the query string.
                    oRequest.AddParameter(item.Key, item.Value)
                Next
            End If
            If Not String.IsNullOrEmpty(body) Then
                oRequest.AddJsonBody(body)
            End If

            Return oClient.Execute(oRequest)
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Splits a base64 PDF into a list of one-page PDFs, each encoded as base64, in page order; a
    ''' 3-page input yields three strings.
    ''' </summary>
    Public Function _SplitPdfBase64Pages(base64Pdf As String) As List(Of String)
        Dim pdfChunks As New List(Of String)

        Try
            Dim pdfBytes As Byte() = Convert.FromBase64String(base64Pdf)

            Using inputStream As New MemoryStream(pdfBytes)
                Using reader As New pdf.PdfReader(inputStream)
                    Dim totalPages As Integer = reader.NumberOfPages

                    For pageNumber As Integer = 1 To totalPages
                        Using outputStream As New MemoryStream()
                            Dim pageChunk As String
                            ' Each page gets its own Document sized to that page with rotation
                            ' applied. Both Using blocks must end before ToArray so that closing
                            ' the document finishes writing the PDF bytes.
                            Using document As New Document(reader.GetPageSizeWithRotation(pageNumber))
                                Using pdfCopy As New PdfCopy(document, outputStream)
                                    ' The document must be open before PdfCopy can add a page to
                                    ' it.
                                    document.Open()

                                    pdfCopy.AddPage(pdfCopy.GetImportedPage(reader, pageNumber))
                                End Using
                            End Using
                            ' MemoryStream.ToArray still works after the writer has closed the
                            ' stream.
                            pageChunk = Convert.ToBase64String(outputStream.ToArray())
                            pdfChunks.Add(pageChunk)
                        End Using
                    Next
                End Using
            End Using
            Return pdfChunks
        Catch ex As Exception

            ' On a bad base64 string or an unreadable PDF, the pages collected so far are
            ' returned, possibly none. A partial list therefore looks the same as a complete one
            ' unless the caller knows the page count.
            Return pdfChunks
        End Try



    End Function
    ''' <summary>
    ''' Async form of _ApiHandler with a 30000 ms request timeout; an exception gives a Nothing
    ''' result instead of a faulted task.
    ''' </summary>
    Public Async Function _ApiHandlerAsync(url As String, method As RestSharp.Method, Optional headers As Dictionary(Of String, String) = Nothing, Optional parameters As Dictionary(Of String, String) = Nothing, Optional body As String = Nothing) As Task(Of IRestResponse)
        Try
            Dim oClient As New RestClient(url)
            Dim oRequest As New RestRequest("", method, DataFormat.Json) With {.Timeout = 30000}
            If headers IsNot Nothing Then
                oRequest.AddHeaders(headers)
            End If
            If parameters IsNot Nothing Then
                For Each item In parameters
                    oRequest.AddParameter(item.Key, item.Value)
                Next
            End If
            If Not String.IsNullOrEmpty(body) Then
                oRequest.AddJsonBody(body)
            End If

            Return Await oClient.ExecuteAsync(oRequest)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Sends the request described by oParams, optionally logs it, and builds a GenericResponse. It
    ''' returns Nothing on exceptions, and also on a matched normalized error when no Source is set.
    ''' </summary>
    Public Async Function _ApiManagerAsync(Of T)(oParams As ApiManagerParams, Optional order As RequiredCarriersProps = Nothing) As Task(Of GenericResponse)
        Dim oResponse As New GenericResponse
        Try
            Dim oClient As New RestClient(oParams.Url)
            Dim oRequest As New RestRequest("", oParams.Method, oParams.Format)
            If oParams.Headers IsNot Nothing Then
                oRequest.AddHeaders(oParams.Headers)
            End If
            If oParams.Parameters IsNot Nothing Then
                For Each item In oParams.Parameters
                    ' With QueryParam set, parameters always go to the URL; otherwise RestSharp
                    ' decides by method.
                    If oParams.QueryParam Then
                        oRequest.AddQueryParameter(item.Key, item.Value)
                    Else
                        oRequest.AddParameter(item.Key, item.Value)
                    End If
                Next
            End If
            If Not String.IsNullOrEmpty(oParams.Body) Then
                oRequest.AddJsonBody(oParams.Body)
            End If

            Dim oResult As IRestResponse = Await oClient.ExecuteAsync(oRequest)

            ' Logging runs only when Source, order and order.sale_order_id are all set. When order
            ' is Nothing, logging is skipped.
            If Not String.IsNullOrEmpty(oParams.Source) AndAlso order IsNot Nothing AndAlso Not String.IsNullOrEmpty(order.sale_order_id) Then
                ' Replaces a Nothing Body with "" so the Replace call below cannot throw. This
                ' changes the caller's oParams object.
                oParams.Body = If(oParams.Body Is Nothing, "", oParams.Body)
                Dim cmd As New MySqlCommand("INSERT INTO pcg_request (request_str, response_str, purchase_order_id, sale_order_id, date_created, source, user_id) VALUES (@request_str, @response_str, 0, @sale_order_id, NOW(), @source, @user_id)")
                ' Sources containing "Cotiza IEnviame" log the final request URI, which holds the
                ' query parameters, instead of the body. Single quotes are stripped from both
                ' logged texts.
                cmd.Parameters.AddWithValue("@request_str", If(oParams.Source.Contains("Cotiza IEnviame"), oResult.ResponseUri.AbsoluteUri, oParams.Body.Replace("'", "")))
                cmd.Parameters.AddWithValue("@response_str", oResult.Content.Replace("'", ""))
                cmd.Parameters.AddWithValue("@sale_order_id", order.sale_order_id)
                cmd.Parameters.AddWithValue("@source", oParams.Source)
                cmd.Parameters.AddWithValue("@user_id", MDIParent1.UserID_lbl.Text)
                _InsertUpdateData(cmd)
            End If

            If oParams.NormalizedErrors IsNot Nothing Then
                ' The first key found in the response text wins. With Source set, only ErrorCode
                ' is filled (from the value's Item2) and Status is left unset.
                For Each errorItem In oParams.NormalizedErrors
                    If oResult.Content.Contains(errorItem.Key) Then
                        If Not String.IsNullOrEmpty(oParams.Source) Then
                            oResponse.ErrorCode = errorItem.Value.Item2
                            Return oResponse
                        End If
                        Return Nothing
                    End If
                Next
            End If

            ' Status holds the enum name, such as "OK" or "NotFound", not the numeric code.
            oResponse.Status = oResult.StatusCode.ToString()
            Select Case oResult.StatusCode
                Case HttpStatusCode.OK, HttpStatusCode.Created, HttpStatusCode.Accepted
                    Try
                        ' A success reply whose text contains "Expired access token" is treated as
                        ' an authorization failure and is not deserialized.
                        If oResult.Content.Contains("Expired access token") Then
                            oResponse.Unauthorized = True
                        ElseIf GetType(T) Is GetType(IRestResponse) Then
                            oResponse.Response = oResult
                        Else
                            oResponse.Response = JsonConvert.DeserializeObject(Of T)(oResult.Content)
                        End If
                    Catch ex As Exception
                        oResponse.Response = Nothing
                    End Try
                Case HttpStatusCode.Unauthorized
                    oResponse.Unauthorized = True
                ' A 500 reply sets Unauthorized only when its text contains "Expired token";
                ' otherwise no flag or ErrorValue is set.
                Case HttpStatusCode.InternalServerError
                    If oResult.Content.Contains("Expired token") Then
                        oResponse.Unauthorized = True
                    End If
                Case Else
                    ' Every other status code keeps the raw reply text in ErrorValue for the
                    ' caller to inspect.
                    oResponse.ErrorValue = oResult.Content
            End Select

            Return oResponse
        Catch ex As Exception
            ' Any exception, including one from a missing Content or ResponseUri during logging or
            ' error checks, yields Nothing, so callers must handle Nothing as well as the
            ' GenericResponse flags.
            Return Nothing
        End Try
    End Function
End Module
