' Fetches carrier shipping labels and records a 99Minutos guide against a sale order. Each getter
' reads its endpoint and key from m_configuration, posts a hand-built JSON body and parses the
' JSON reply, returning the exception text instead of a label when anything fails.
' _99Minutos_label tells a label from that text by its prefix, then writes the tracking row, the
' header tracking number and the cost line in that order.
Imports ElreVan.ModelMain
Imports MySqlConnector
Imports Newtonsoft.Json
Imports Telerik.WinControls.UI
Imports System.IO
Imports System.Net
Imports System.Text
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports MerchantBLLWPF.clsModelo
Imports MerchantBLLWPF.wsRedPack
Imports MerchantBLLWPF.Modelos
Imports System.Drawing.Printing
Imports MerchantBLLWinForm
Imports System.Windows

Partial Public Class ShippmentList
    Inherits RadForm

#Region "Private functions"
    ''' <summary>
    ''' The argument goes between square brackets unchanged, so it must already be JSON element
    ''' text. The request asks for a PDF with three labels per page. Any exception, including one
    ''' from GetResponse on an error HTTP status, returns its message as the result.
    ''' </summary>
    Private Function _enviame_getLabel_Base64(ByVal deliveries)
        Dim _labelsBase64 As String
        Dim cmd As New MySqlCommand()

        cmd.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENPOINT_ENIAMELABELS';"
        Dim enpoint_eniamelabels = _execScalar(cmd)

        cmd.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENPOINT _ENVIAME_APIKEY';"
        Dim enpoint_apikey = _execScalar(cmd)

        Try

            Dim client As HttpWebRequest = HttpWebRequest.Create(enpoint_eniamelabels)
            client.Method = "POST"
            client.Headers("api-key") = enpoint_apikey
            client.ContentType = "application/json"

            'Build request
            Dim _newJSON = "[" + deliveries + "]"

            Dim _body As String = "{
                         ""deliveries"" : " & _newJSON & ",
                         ""type"": ""pdf"",
                         ""labelsPerPage"" : 3
                        }"
            Using reqStream = client.GetRequestStream()
                reqStream.Write(Encoding.UTF8.GetBytes(_body), 0, Encoding.UTF8.GetBytes(_body).Count)
            End Using

            'getResponse
            Dim respuestaString As String
            Using response As HttpWebResponse = client.GetResponse()
                Using stream As New IO.StreamReader(response.GetResponseStream())
                    respuestaString = stream.ReadToEnd()
                End Using
            End Using
            Dim deserializedDetail As clsResponseEnviameEtiquetas = JsonConvert.DeserializeObject(Of clsResponseEnviameEtiquetas)(respuestaString)
            Return _labelsBase64

        Catch ex As Exception
            Dim respuestaString = ex.Message
            Return respuestaString
        End Try

    End Function
    ''' <summary>
    ''' Posts the tracking number as the only counter entry and asks for a base64 guide in zebra
    ''' size, vertical. On failure it shows a message box, logs the request, and returns the error
    ''' text rather than throwing.
    ''' </summary>
    Private Function _99Minutos_getLabel_Base64(ByVal tracking_number) As String
        Dim _body As String
        Dim cmd As New MySqlCommand()

        cmd.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENDPOINT_99MINUTOS';"
        Dim endpoint = _execScalar(cmd)

        cmd.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENDPOINT_99MINUTOS_APIKEY';"
        Dim apikey = _execScalar(cmd)

        Try

            ' guide/order is appended directly, so the configured endpoint needs its trailing
            ' slash.
            endpoint += "guide/order"
            Dim client As HttpWebRequest = HttpWebRequest.Create(endpoint)
            client.Headers("Authorization") = "Bearer " & apikey
            client.Headers("cache-control") = "no-cache"
            client.Method = "POST"
            client.ContentType = "application/json"

            'Build request
            _body = "{
                              ""counter"": [" & tracking_number & "],
                              ""base64"": true,
                              ""size"": ""zebra"",
                              ""orientation"": ""vertical""
                            }"
            ' The counter value is spliced in unquoted: id 12345 gives "counter": [12345].
            Using reqStream = client.GetRequestStream()
                reqStream.Write(Encoding.UTF8.GetBytes(_body), 0, Encoding.UTF8.GetBytes(_body).Count)
            End Using

            'getResponse
            Dim respuestaString As String
            Using response As HttpWebResponse = client.GetResponse()
                Using stream As New IO.StreamReader(response.GetResponseStream())
                    respuestaString = stream.ReadToEnd()
                End Using
            End Using
            Dim deserializedDetail As AttributesRespuestaEtiquetaPdf99Minutos = JsonConvert.DeserializeObject(Of AttributesRespuestaEtiquetaPdf99Minutos)(respuestaString)
            Dim _pdfString = deserializedDetail.Pdf.ToString
            ' Replace removes every occurrence, not only a leading b' and a trailing quote.
            _pdfString = _pdfString.Replace("b'", "")
            _pdfString = _pdfString.Replace("'", "")

            ' A result of 100 characters or fewer counts as no label. The raw response is thrown
            ' and caught just below, so it becomes the message that is shown and returned.
            If Len(_pdfString) > 100 Then
                Return _pdfString
            Else
                Throw New Exception(respuestaString)
            End If

        Catch ex As Exception
            Dim respuestaString = ex.Message
            MsgBox("Ocurrio un error al crear guia: " & Environment.NewLine & ex.Message, MsgBoxStyle.Critical, "Error")

            ' Logs the failure against the order currently open in SaleOrderDetailForm. If the
            ' failure came before the body was built, _body is still Nothing here.
            _addRequestTrack(_body, respuestaString, "0", SaleOrderDetailForm.SaleOrderIdTxt.Text, "99Min")

            Return respuestaString
        End Try

    End Function

    ''' <summary>
    ''' The 99Minutos guide of the order (its counter is the order id), recorded as the other label
    ''' functions record theirs: the label, the order's tracking number and the cost line.
    ''' </summary>
    Private Function _99Minutos_label(sale_order_id, service_type, amount) As Boolean
        Dim label As String = _99Minutos_getLabel_Base64(sale_order_id)
        ' A failure was shown and its text comes back instead of a PDF.
        If Not label.StartsWith("JVBER") Then Return False

        ' The single command is reused for all three statements, so parameters added here stay
        ' bound for the UPDATE and the last INSERT. Each statement runs as its own
        ' _InsertUpdateData call.
        Dim cmd As New MySqlCommand("INSERT INTO sale_order_tracking_number (sale_order_id,tracking_number,tracking_base64,date_created) VALUES(@sale_order_id, @tracking_number, @tracking_base64,NOW());")
        cmd.Parameters.AddWithValue("@sale_order_id", sale_order_id)
        ' The order id doubles as the tracking number, matching the counter sent to 99Minutos.
        cmd.Parameters.AddWithValue("@tracking_number", CStr(sale_order_id))
        cmd.Parameters.AddWithValue("@tracking_base64", label)
        _InsertUpdateData(cmd)
        cmd.CommandText = "UPDATE sale_order_header SET tracking_number = @tracking_number WHERE sale_order_id = @sale_order_id"
        _InsertUpdateData(cmd)
        ' shipment_type is fixed at 1, and the carrier name is '99Min', the same tag the failure
        ' log uses.
        cmd.CommandText = "INSERT INTO shipping_label_info (sale_order_id,tracking_number,carrier_name,service_type,shipment_cost,shipment_type,user_id,date_created) VALUES(@sale_order_id,@tracking_number,'99Min',@service_type,@amount,1,@user_id, NOW());"
        cmd.Parameters.AddWithValue("@service_type", CStr(service_type))
        cmd.Parameters.AddWithValue("@amount", CStr(amount))
        cmd.Parameters.AddWithValue("@user_id", MDIParent1.UserID_lbl.Text)
        _InsertUpdateData(cmd)

        SaleOrderDetailForm.TrackingNumberTxt.Text = CStr(sale_order_id)
        MsgBox("Se creo correctamente la guia para este pedido: " & CStr(sale_order_id), MsgBoxStyle.Information, "Aviso")
        Return True
    End Function
#End Region


End Class
