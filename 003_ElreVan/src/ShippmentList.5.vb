' Requests shipping rate quotes from the 99Minutos API for one order and adds the returned options
' to the DataGridViewSrEnvios grid. The endpoint and API key are read from m_configuration. The
' recipient row and the product dimensions are then checked in order, and the first missing value
' stops the process with a message. Next a JSON body is built by string concatenation and POSTed,
' and each returned rate is looked up in 99Minutos_deliveryType before its grid row is added.
' Either way, the request and the response text (or the exception message) go to _addRequestTrack
' under the sale order id shown in SaleOrderDetailForm. Option Compare Text makes string
' comparisons in this file case-insensitive.
Option Compare Text

Imports System.IO
Imports System.Net
Imports System.Text
Imports MySqlConnector
Imports Newtonsoft.Json.Linq

Partial Public Class ShippmentList
    Inherits Telerik.WinControls.UI.RadForm

    ''' <summary>
    ''' The three parameters are untyped and late-bound; each is read as a DataSet, and only the
    ''' first row of its first table is used.
    ''' </summary>
    Private Sub _99Minutos_shipments(info_to, info_from, info_product)
        Dim valor() As String

        ' This one command serves both configuration reads and every delivery-type lookup in the
        ' loop, which is why its parameters are cleared there.
        Dim sqlWh As MySqlCommand = New MySqlCommand
        sqlWh.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENDPOINT_99MINUTOS';"
        ' "shipping/rates" is appended straight onto this value, so the stored endpoint must
        ' already end with its path separator.
        Dim Ep99min As String = _execScalar(sqlWh)

        sqlWh.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENDPOINT_99MINUTOS_APIKEY';"
        Dim Ep99min_apiKey As String = _execScalar(sqlWh)

        'Codigo buscando precio de envio para el carrier
        Dim _request As String = ""

        ' This holds either the API's response text or, in the Catch block, the exception message,
        ' and is logged in both cases.
        Dim responseString As String
        Try

            ' An early Exit Sub shows only a message box; nothing is sent or logged, and the grid
            ' is left unchanged.
            If IsDBNull(info_to.Tables(0).Rows(0).Item("shipping_recipient")) Then
                MsgBox("Complete campo Destinatario")
                Exit Sub
            End If

            Dim mb_ShippingName = info_to.Tables(0).Rows(0).Item("shipping_recipient")

            If IsDBNull(info_to.Tables(0).Rows(0).Item("shipping_address1")) Then
                MsgBox("Complete campo Calle")
                Exit Sub
            End If

            Dim mb_ShippingAddress = info_to.Tables(0).Rows(0).Item("shipping_address1")

            If IsDBNull(info_to.Tables(0).Rows(0).Item("shipping_address2")) Then
                MsgBox("Complete campo Numero Exterior")
                Exit Sub
            End If

            Dim mb_ShippingExtNo = info_to.Tables(0).Rows(0).Item("shipping_address2")

            If IsDBNull(info_to.Tables(0).Rows(0).Item("shipping_zipcode")) Then
                MsgBox("Complete campo Codigo Postal")
                Exit Sub
            End If

            Dim mb_ShippingZipcode = info_to.Tables(0).Rows(0).Item("shipping_zipcode")

            If IsDBNull(info_to.Tables(0).Rows(0).Item("shipping_state")) Then
                MsgBox("Complete campo Estado")
                Exit Sub
            End If

            Dim mb_ShippingState = info_to.Tables(0).Rows(0).Item("shipping_state")

            If IsDBNull(info_to.Tables(0).Rows(0).Item("shipping_city")) Then
                MsgBox("Complete campo Ciudad")
                Exit Sub
            End If

            Dim mb_ShippingCity = info_to.Tables(0).Rows(0).Item("shipping_city")

            If IsDBNull(info_to.Tables(0).Rows(0).Item("shipping_neighborhood")) Then
                MsgBox("Complete campo Colonia")
                Exit Sub
            End If

            Dim mb_ShippingSuburb = info_to.Tables(0).Rows(0).Item("shipping_neighborhood")

            Dim mb_ShippingPhone As Object
            ' The phone is the only optional recipient field; when null it falls back to "-"
            ' rather than stopping.
            If IsDBNull(info_to.Tables(0).Rows(0).Item("shipping_phone")) Then
                mb_ShippingPhone = "-"
            Else
                mb_ShippingPhone = info_to.Tables(0).Rows(0).Item("shipping_phone")
            End If


            If Len(info_to.Tables(0).Rows(0).Item("comments")) > 2000 Then
                MsgBox("La referencia debe ser menor a 2000 caracteres")
                Exit Sub
            End If
            Dim referencia = info_to.Tables(0).Rows(0).Item("comments")

            ''validacion datos de producto

            If IsDBNull(info_product.Tables(0).Rows(0).Item("weight")) Then
                MsgBox("Complete campo Peso para el producto")
                Exit Sub
            Else
                ' This comparison is late-bound on the cell's Object value, so zero and negative
                ' weights are both rejected.
                If (info_product.Tables(0).Rows(0).Item("weight") <= 0) Then
                    MsgBox("Complete campo Peso para el producto")
                    Exit Sub
                End If
            End If

            ' The weight is scaled by 1000 before sending, so a stored 1.5 is sent as 1500.
            Dim mb_ProductWeight As Double = info_product.Tables(0).Rows(0).Item("weight") * 1000


            If IsDBNull(info_product.Tables(0).Rows(0).Item("height")) Then
                MsgBox("Complete campo Altura para el producto")
                Exit Sub
            Else
                If (info_product.Tables(0).Rows(0).Item("height") <= 0) Then
                    MsgBox("Complete campo Altura para el producto")
                    Exit Sub
                End If
            End If

            Dim mb_ProductHeight As Double = info_product.Tables(0).Rows(0).Item("height")

            If IsDBNull(info_product.Tables(0).Rows(0).Item("width")) Then
                MsgBox("Complete campo Ancho para el producto")
                Exit Sub
            Else
                If (info_product.Tables(0).Rows(0).Item("width") <= 0) Then
                    MsgBox("Complete campo Ancho para el producto")
                    Exit Sub
                End If
            End If

            Dim mb_ProductWidth As Double = info_product.Tables(0).Rows(0).Item("width")

            If IsDBNull(info_product.Tables(0).Rows(0).Item("length")) Then
                MsgBox("Complete campo Largo para el producto")
                Exit Sub
            Else
                If (info_product.Tables(0).Rows(0).Item("length") <= 0) Then
                    MsgBox("Complete campo Largo para el producto")
                    Exit Sub
                End If
            End If

            ' The product's length is what the request sends as "depth".
            Dim mb_ProductDepth As Double = info_product.Tables(0).Rows(0).Item("length")

            Dim mb_ProductVolumetricWeight As Double = ((info_product.Tables(0).Rows(0).Item("length") * info_product.Tables(0).Rows(0).Item("width") * info_product.Tables(0).Rows(0).Item("height")) / 5000)

            mb_ProductVolumetricWeight = Math.Ceiling(mb_ProductVolumetricWeight)
            'Datos de consulta de precio envio

            Ep99min = Ep99min + "shipping/rates"

            ' WebRequest.Create returns a WebRequest, which is narrowed implicitly to
            ' HttpWebRequest here.
            Dim request As HttpWebRequest = WebRequest.Create(Ep99min)
            request.Headers("Authorization") = "Bearer " + Ep99min_apiKey

            request.Headers("cache-control") = "no-cache"
            request.Method = "POST"
            request.ContentType = "application/json"

            ' Numbers are formatted with InvariantCulture, so the JSON gets a period as decimal
            ' mark on any machine locale (1500.5, never 1500,5). Text values go through JsonText
            ' before being placed between quotes. The destination is one string made of street,
            ' number, city and state, and both countries are fixed to "CHL".
            _request = "{
                            ""weight"": " & Convert.ToString(mb_ProductWeight, System.Globalization.CultureInfo.InvariantCulture) & ",
                            ""width"": " & Convert.ToString(mb_ProductWidth, System.Globalization.CultureInfo.InvariantCulture) & ",
                            ""depth"":" & Convert.ToString(mb_ProductDepth, System.Globalization.CultureInfo.InvariantCulture) & ",
                            ""height"":" & Convert.ToString(mb_ProductHeight, System.Globalization.CultureInfo.InvariantCulture) & ",
                            ""origin"": { 
                                ""pickup"": """ & JsonText(info_from.Tables(0).Rows(0).Item("address_1")) & """,
                                ""country"": ""CHL""
                                },
                            ""destination"": {
                                ""destination"":""" & JsonText(mb_ShippingAddress & " " & mb_ShippingExtNo & ", " & mb_ShippingCity & ", " & mb_ShippingState) & """ ,
                                ""country"": ""CHL""
                                }
       
                        }"

            Dim byteData = Encoding.UTF8.GetBytes(_request)
            ' The body must be fully written and the stream closed before GetResponse is called.
            ' Otherwise the request would not be complete.
            Using postReqStream = request.GetRequestStream()
                postReqStream.Write(byteData, 0, byteData.Count())
            End Using

            ' GetResponse throws a WebException on an error status, and the Catch block below
            ' handles it.
            Using Response As HttpWebResponse = request.GetResponse()
                Using postreqreader As New StreamReader(Response.GetResponseStream())
                    responseString = postreqreader.ReadToEnd()
                End Using
            End Using
            Dim s = responseString



            Dim dataObject = JObject.Parse(s)

            ' This JSONPath keeps only the elements under "message" that have a "title" property,
            ' so each match is one rate option.
            Dim pesos As IEnumerable(Of JToken) = dataObject.SelectTokens("$.message[?(@.title)]")

            For level As Integer = 0 To pesos.Count() - 1
                ' If a rate has no deliveryType.description, SelectToken returns Nothing and
                ' ToString throws. That ends the loop through the Catch block, and rows added
                ' before it stay in the grid.
                Dim deliveryType = pesos(level).SelectToken("deliveryType.description").ToString()

                sqlWh.CommandText = "SELECT * FROM 99Minutos_deliveryType WHERE DeliveryType_code=@deliveryType and serviceType_status=1"
                ' The parameter list is cleared on each pass; otherwise a second "@deliveryType"
                ' would be added to the reused command.
                sqlWh.Parameters.Clear()
                sqlWh.Parameters.AddWithValue("@deliveryType", deliveryType)
                Dim dts3 As DataTable = _GetDataTable(sqlWh)

                If Not IsNothing(dts3) Then
                    ' Each grid row holds, in order: False, the label "99Min", the rate title, the
                    ' fixed value 10, the cost, and the delivery type description.
                    valor = New String() {False, "99Min", pesos(level).SelectToken("title"), 10, pesos(level).SelectToken("cost"), pesos(level).SelectToken("deliveryType.description").ToString()}

                    DataGridViewSrEnvios.Rows.Add(valor)
                End If
            Next

            ' The success log entry pairs the exact JSON that was sent with the raw response text.
            _addRequestTrack(_request, responseString, "0", SaleOrderDetailForm.SaleOrderIdTxt.Text, "Merch 99minutos")

        Catch ex As Exception

            ' On any failure the user sees no message; the log stores the exception text where the
            ' response would go.
            responseString = ex.Message
            _addRequestTrack(_request, responseString, "0", SaleOrderDetailForm.SaleOrderIdTxt.Text, "Merch 99minutos")

        End Try
    End Sub
End Class
