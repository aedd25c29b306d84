' Database-backed helpers for carrier integrations. They load carrier credentials, per-endpoint
' headers or query parameters and fatal-error keywords through ModelMain._GetDataTable. They also
' check configuration gates, record a product return, and split a base64 PDF into single-page
' base64 PDFs with iTextSharp. Most lookups catch every exception and return Nothing or False, so
' callers must test for those. GetErrorsDic builds the table that ResponseContainsError scans.
Imports System
Imports MerchantBLLWinForm
Imports System.IO
Imports MySqlConnector
Imports System.Collections.Generic
Imports System.Linq
Imports System.Data
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports MerchantBLLWPF.Modelos

Namespace ElreVan.Models.Interfaces
    Public Class GeneralCarrier

        ''' <summary>
        ''' Scratch table shared by the lookup methods. Each call replaces it, so it only ever holds
        ''' the most recent query's rows.
        ''' </summary>
        Private _transientDt As DataTable

        ''' <summary>
        ''' Maps each title to its value from the stored procedure's rows. A duplicate title makes
        ''' Add throw, and that is returned as Nothing, just like a failed query.
        ''' </summary>
        Public Function GetCredentialsDic(carrier_name As String) As Dictionary(Of String, String)
            Try
                Dim dvCustomDefinition As New Dictionary(Of String, String)
                Dim cmd As New MySqlCommand("CALL SP_Carriers_GetCredentials(@carrier_name)")
                cmd.Parameters.AddWithValue("@carrier_name", carrier_name)
                _transientDt = ModelMain._GetDataTable(cmd)
                For Each row As DataRow In _transientDt.Rows
                    dvCustomDefinition.Add(row("title").ToString, row("value").ToString)
                Next
                Return dvCustomDefinition
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Uses the first configuration row for the endpoint. It reads the header columns when
        ''' headerOrParam is True and the params columns otherwise. Both are pipe-separated lists
        ''' matched by position: keys "Accept|api-key" with values "json|K" give {Accept: json,
        ''' api-key: K}. If no row exists, Rows(0) throws and the result is Nothing.
        ''' </summary>
        Public Function GetHeadersNParamsDic(endpointName As String,
                                             Optional headerOrParam As Boolean = True,
                                             Optional customHeadersOrParams As Dictionary(Of String, String) = Nothing) As Dictionary(Of String, String)
            Try
                Dim headersNParams As New Dictionary(Of String, String)
                Dim keys As String = ""
                Dim values As String = ""
                Dim _custom As String = Nothing
                Dim cmd As New MySqlCommand("SELECT header_key, header_values, params_key, params_values FROM m_configuration_apis WHERE nombreEndpoint = @endpointName;")
                cmd.Parameters.AddWithValue("@endpointName", endpointName)
                _transientDt = ModelMain._GetDataTable(cmd)
                If headerOrParam Then
                    keys = _transientDt.Rows(0)("header_key").ToString
                    values = _transientDt.Rows(0)("header_values").ToString
                Else
                    keys = _transientDt.Rows(0)("params_key").ToString
                    values = _transientDt.Rows(0)("params_values").ToString
                End If
                ' First pass adds every key with an empty value, so key order follows the stored
                ' list. A repeated key throws and the method returns Nothing.
                For Each h As String In keys.Split("|"c)
                    headersNParams.Add(h, "")
                Next
                ' Second pass pairs the i-th stored value with the i-th key added. If there are
                ' fewer values than keys, it raises an index error and the method returns Nothing.
                ' Extra values are ignored.
                For i As Integer = 0 To keys.Split("|"c).Length - 1
                    headersNParams(headersNParams.ElementAt(i).Key) = values.Split("|"c)(i)
                Next
                ' Caller-supplied entries replace configured values with the same key; keys not
                ' configured are appended.
                If customHeadersOrParams IsNot Nothing Then
                    For Each currentParam As KeyValuePair(Of String, String) In customHeadersOrParams
                        If headersNParams.TryGetValue(currentParam.Key, _custom) Then
                            headersNParams(currentParam.Key) = currentParam.Value
                        Else
                            headersNParams.Add(currentParam.Key, currentParam.Value)
                        End If
                    Next
                End If
                Return headersNParams
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Maps keyword_error to (normalized_error, error_code) for FATAL rows of one API source. A
        ''' duplicate keyword makes Add throw, so the method returns Nothing.
        ''' </summary>
        Public Function GetErrorsDic(carrierId As String) As Dictionary(Of String, (String, String))
            Try
                Dim dicErrors As New Dictionary(Of String, (String, String))
                Dim cmd As New MySqlCommand("SELECT keyword_error, normalized_error, error_code FROM normalized_api_errors WHERE severity='FATAL' AND api_source_id = @carrierId;")
                cmd.Parameters.AddWithValue("@carrierId", carrierId)
                _transientDt = ModelMain._GetDataTable(cmd)
                For Each row As DataRow In _transientDt.Rows
                    dicErrors.Add(row("keyword_error").ToString, (row("normalized_error").ToString, row("error_code").ToString))
                Next
                Return dicErrors
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Substring search: the first keyword found in the response shows a critical message and
        ''' returns True, and later keywords are not checked. If errors is Nothing, or
        ''' contentResponse is Nothing while errors has entries, the exception is caught and True is
        ''' returned. An empty dictionary returns False.
        ''' </summary>
        Public Function ResponseContainsError(contentResponse As String, errors As Dictionary(Of String, (String, String))) As Boolean
            Try
                For Each currentError As KeyValuePair(Of String, (String, String)) In errors
                    If contentResponse.Contains(currentError.Key) Then
                        ' Item2 is error_code and Item1 is normalized_error, so the message reads
                        ' "code: text".
                        MsgBox(String.Format("{0}: {1}", currentError.Value.Item2, currentError.Value.Item1), MsgBoxStyle.Critical, "Error al crear la guia")
                        Return True
                    End If
                Next
                Return False
            Catch ex As Exception
                Return True
            End Try
        End Function

        Public Sub CreaDevolucion(sale_order_id As String, current_status As Integer, reason_id As Integer, carrier_id As Integer, product_id As Integer, tracking_number As String, comments As String, quantity As Integer)
            ' All three inserts run in one transaction. Any failure cancels the whole return, and
            ' the exception is passed on to the caller.
            Dim conn As New clsConexionTransaccion
            Try
                Dim returnHeaderId As Object
                Dim dtLog As DataTable
                conn.Inicia()
                conn.EjecutaConsulta(
                    "INSERT INTO return_header (sale_order_id, date_created, date_return, status_id, user_id, return_reason_id) VALUES (@sale_order_id, Now(), NOW(), " & current_status & ", " & MDIParent1.UserID_lbl.Text & ", " & reason_id & ")",
                    New MySqlParameter() {New MySqlParameter("@sale_order_id", sale_order_id)},
                    CommandType.Text
                )
                ' LAST_INSERT_ID is read on the same transactional connection right after the
                ' header insert. The id it returns links the detail and tracking rows, so it must
                ' come before any other insert.
                returnHeaderId = conn.TraeDataTable("SELECT LAST_INSERT_ID()", New MySqlParameter() {}, CommandType.Text).Rows(0)(0)
                ' The forward tracking number comes from the newest shipping label record
                ' (descending date, Rows(0)).
                dtLog = conn.TraeDataTable("SELECT E.tracking_number, E.carrier_name, U.user_name, E.user_id FROM shipping_label_info E JOIN user U on E.user_id = U.user_id WHERE E.sale_order_id = @sale_order_id ORDER BY date_created DESC", New MySqlParameter() {New MySqlParameter("@sale_order_id", sale_order_id)}, CommandType.Text)
                ' If there is no label record, the order header is used instead, with
                ' shipment_provider aliased so the same column names work. If both queries are
                ' empty, Rows(0) below throws and the whole return is rolled back.
                If dtLog.Rows.Count = 0 Then
                    dtLog = conn.TraeDataTable("SELECT H.tracking_number, H.shipment_provider AS carrier_name, H.user_id, U.user_name FROM sale_order_header H JOIN user U on H.user_id = U.user_id WHERE H.sale_order_id = @sale_order_id ORDER BY H.date_add DESC", New MySqlParameter() {New MySqlParameter("@sale_order_id", sale_order_id)}, CommandType.Text)
                End If
                ' Gives the return carrier's name. An unknown carrier_id leaves no row, and that
                ' also cancels the transaction.
                Dim dt As DataTable = conn.TraeDataTable("SELECT * FROM carrier WHERE carrier_id=" & carrier_id, New MySqlParameter() {}, CommandType.Text)

                conn.EjecutaConsulta(
                    "INSERT INTO return_detail (id_return, product_id, quantity, trackingNumber_forward, carrierName_return, trackingNumber_return, comments, date_created, date_processing, location_id, carrier_id, cancelled_comments) VALUES (" & returnHeaderId & ", " & product_id & ", " & quantity & ", @tracking_forward, @carrier_return, @tracking_return, @comments, NOW(), NULL, NULL, NULL, NULL)",
                    New MySqlParameter() {
                        New MySqlParameter("@tracking_forward", dtLog.Rows(0)("tracking_number").ToString),
                        New MySqlParameter("@carrier_return", dt.Rows(0)("carrier_name").ToString),
                        New MySqlParameter("@tracking_return", If(tracking_number, "")),
                        New MySqlParameter("@comments", If(comments, ""))
                    },
                    CommandType.Text
                )
                ' Opens the return's history with status 2 for the current user.
                conn.EjecutaConsulta(
                    "INSERT INTO return_tracking (id_return, status_id, date_created, user_id) VALUES (" & returnHeaderId & ", 2, NOW(), " & MDIParent1.UserID_lbl.Text & ")",
                    New MySqlParameter() {},
                    CommandType.Text
                )
                conn.Termina()
            Catch ex As Exception
                conn.Cancela()
                Throw
            End Try
        End Sub
        ''' <summary>
        ''' The configuration value is a pipe-separated list of customer ids, matched by whole
        ''' element. With "12|40", customer "4" gives False and "40" gives True. A missing row or
        ''' any error gives False.
        ''' </summary>
        Public Function CarrierIsActive(nameConfig As String, customerId As String) As Boolean
            Try
                Dim dt As DataTable
                Dim cmd As New MySqlCommand("select * from m_configuration where name = @nameConfig")
                cmd.Parameters.AddWithValue("@nameConfig", nameConfig)
                dt = ModelMain._GetDataTable(cmd)
                If dt.Rows(0)("value").ToString.Split("|"c).Contains(customerId) Then
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                Return False
            End Try
        End Function
        ''' <summary>
        ''' Returns True when an active product_Block row exists for the product and carrier, and
        ''' also when _GetDataTable returns Nothing. No matching rows, or an exception, gives False.
        ''' </summary>
        Public Function ProductIsActive(carrier_id As Integer, productId As String) As Boolean
            Try
                Dim dt As DataTable
                Dim cmd As New MySqlCommand(String.Format("select * from product_Block where product_id = @productId and carrier_id = {0} and activo =1", carrier_id))
                cmd.Parameters.AddWithValue("@productId", productId)
                dt = ModelMain._GetDataTable(cmd)

                If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                    Return True
                ElseIf dt Is Nothing Then
                    Return True
                End If
                Return False
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Returns one base64 string per page, in page order, each holding a standalone one-page
        ''' PDF. Bad base64 or an unreadable PDF gives Nothing.
        ''' </summary>
        Public Function SplitBase64Pages(base64Pdf As String) As List(Of String)
            Try
                ' Removes spaces, line breaks, tabs and backslashes before decoding. For example,
                ' a JSON-escaped "\/" becomes "/", which is a valid base64 character.
                Dim base64Cleaned As String = base64Pdf.Replace(" ", "").Replace(vbCrLf, "").Replace(vbLf, "").Replace(vbTab, "").Replace("\", "")
                Dim pdf As Byte() = Convert.FromBase64String(base64Cleaned)
                Dim base64Pages As New List(Of String)

                Using pdfReader As New PdfReader(pdf)
                    Dim pageCount As Integer = pdfReader.NumberOfPages
                    ' iText page numbers start at 1, so the loop runs 1 to pageCount inclusive.
                    For pageIndex As Integer = 1 To pageCount
                        Using pageStream As New MemoryStream()
                            Dim base64Page As String
                            ' Disposing doc and pdfCopy finishes writing the one-page file into
                            ' pageStream. That is why ToArray is read only after these blocks; a
                            ' MemoryStream allows ToArray even once it is closed.
                            Using doc As New Document()
                                Using pdfCopy As New PdfCopy(doc, pageStream)
                                    doc.Open()
                                    Dim page As PdfImportedPage = pdfCopy.GetImportedPage(pdfReader, pageIndex)
                                    pdfCopy.AddPage(page)
                                End Using
                            End Using
                            base64Page = Convert.ToBase64String(pageStream.ToArray())
                            base64Pages.Add(base64Page)
                        End Using
                    Next
                End Using
                Return base64Pages
            Catch ex As iTextSharp.text.pdf.PdfException
                Return Nothing
            Catch ex As Exception
                Return Nothing
            End Try
        End Function
    End Class
End Namespace
