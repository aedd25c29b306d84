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
    Private Function _enviame_getLabel_Base64(ByVal deliveries)
        Dim _labelsBase64 As String
        Dim cmd As New MySqlCommand()

        ' The same command object is reused, and each read replaces its text. These reads sit
        ' outside the Try, so a failure here propagates to the caller.
        cmd.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENPOINT_ENIAMELABELS';"
        Dim enpoint_eniamelabels = _execScalar(cmd)

        cmd.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENPOINT _ENVIAME_APIKEY';"
        Dim enpoint_apikey = _execScalar(cmd)

        Try

            Dim client As HttpWebRequest = HttpWebRequest.Create(enpoint_eniamelabels)
            client.Method = "POST"
            client.Headers("api-key") = enpoint_apikey
            client.ContentType = "aplication/json"

            'Build request
            Dim _newJSON = "[" + deliveries + "]"

            ' The deliveries text is placed between brackets unchanged, so it must already be JSON
            ' items, for example {..},{..}.
            Dim _body As String = "{
                         ""deliveries"" : " & _newJSON & ",
                         ""type"": ""pdf"",
                         ""labelsPerPage"" : 3
                        }"
            client.GetRequestStream().Write(Encoding.UTF8.GetBytes(_body), 0, Encoding.UTF8.GetBytes(_body).Count)

            'getResponse
            Dim response As HttpWebResponse = client.GetResponse()
            Dim stream As New IO.StreamReader(response.GetResponseStream())
            Dim respuestaString = stream.ReadToEnd()
            Dim deserializedDetail As clsResponseEnviameEtiquetas = JsonConvert.DeserializeObject(Of clsResponseEnviameEtiquetas)(respuestaString)
            Return _labelsBase64

        Catch ex As Exception
            ' On any failure the exception message is returned as if it were the result.
            Dim respuestaString = ex.Message
            Return respuestaString
        End Try

    End Function
    Private Function _99Minutos_getLabel_Base64(ByVal tracking_number) As String
        ' Declared outside the Try so the Catch can log it. It is Nothing if the failure happens
        ' before the body is built.
        Dim _body As String
        Dim cmd As New MySqlCommand()

        cmd.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENDPOINT_99MINUTOS';"
        Dim endpoint = _execScalar(cmd)

        cmd.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENDPOINT_99MINUTOS_APIKEY';"
        Dim apikey = _execScalar(cmd)

        Try

            ' The path is appended directly, so the configured endpoint must end with "/".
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
            client.GetRequestStream().Write(Encoding.UTF8.GetBytes(_body), 0, Encoding.UTF8.GetBytes(_body).Count)

            'getResponse
            Dim response As HttpWebResponse = client.GetResponse()
            Dim stream As New IO.StreamReader(response.GetResponseStream())
            Dim respuestaString = stream.ReadToEnd()
            Dim deserializedDetail As AttributesRespuestaEtiquetaPdf99Minutos = JsonConvert.DeserializeObject(Of AttributesRespuestaEtiquetaPdf99Minutos)(respuestaString)
            Dim _pdfString = deserializedDetail.Pdf.ToString
            ' Strips a bytes-literal wrapper: b'ABC' becomes ABC. This also removes every other
            ' single quote.
            _pdfString = _pdfString.Replace("b'", "")
            _pdfString = _pdfString.Replace("'", "")

            ' Text of 100 characters or fewer counts as a failure. The raw response is thrown so
            ' the Catch shows and logs it.
            If Len(_pdfString) > 100 Then
                Return _pdfString
            Else
                Throw New Exception(respuestaString)
            End If

        Catch ex As Exception
            Dim respuestaString = ex.Message
            MsgBox("Ocurrio un error al crear guia: " & Environment.NewLine & ex.Message, MsgBoxStyle.Critical, "Error")

            ' The request is logged against the sale order open in the detail form.
            _addRequestTrack(_body, respuestaString, "0", SaleOrderDetailForm.SaleOrderIdTxt.Text, "99Min")

            Return respuestaString
        End Try

    End Function
#End Region


End Class
