' Fetches shipping labels for sale orders, keeps them under the guias folder, and returns each
' label either as a base64 PDF or as ZPL text with order data added. _downloadB64_CoppelLabel_BETA
' gets a base64 label through mdlLiverpool and may pass it through clsPDF. It then writes the PDF,
' reads it back and records the result in sale_order_tracking_number. _getMLLabelZPL downloads a
' zipped ZPL label from the Mercado Libre shipment_labels API only when the order's folder does
' not exist yet. It then rewrites the extracted text to print so, sku, seller SKU and qty fields.
' Both functions signal failure by returning the string "0" instead of throwing, so callers must
' check for that value.
Imports System.IO
Imports MerchantBLLWPF.Modelos
Imports MySqlConnector
Imports RestSharp

Partial Module ModelWarehouse
    ''' <summary>
    ''' The parameters have no declared type, so they arrive as Object and are concatenated and
    ''' compared through late binding.
    ''' </summary>
    Public Function _downloadB64_CoppelLabel_BETA(ByVal sale_order_id, ByVal reference_order_number, ByVal product_id, ByVal seller_sku, ByVal quantity, ByVal carrier_name) As String
        Dim base64 As String
        Dim Command As New MySqlCommand
        Dim dir_label_mixed As String = clsRutas.Local("C:\MerchantExportCH\guias")
        ' The PDF is named only by sale order, so a later call for the same order overwrites the
        ' earlier file.
        Dim file_label_mixed As String = sale_order_id & ".pdf"
        If Not IO.Directory.Exists(dir_label_mixed) Then IO.Directory.CreateDirectory(dir_label_mixed)
        Try
            Dim ML As New mdlLiverpool
            Dim label_base64A As String = ML.GetLabelCoppel(reference_order_number, sale_order_id)
            Threading.Thread.Sleep(250)
            Dim c As New clsPDF
            ' ESTAFETA labels are kept as received, matched case-insensitively. For every other
            ' carrier, the label is replaced by Base64Converter's output, which is given the
            ' order, product, SKU, quantity, carrier and reference values.
            If String.Compare(carrier_name, "ESTAFETA", StringComparison.CurrentCultureIgnoreCase) <> 0 Then
                label_base64A = c.Base64Converter(label_base64A, sale_order_id, product_id, seller_sku, quantity, carrier_name, "", reference_order_number)
            End If
            ' Convert.FromBase64String throws on malformed input. That lands in the outer Catch,
            ' which logs the API-error row and returns "0".
            File.WriteAllBytes(Path.Combine(dir_label_mixed, file_label_mixed), Convert.FromBase64String(label_base64A))
            Dim backAgain As String
            Try
                ' The returned and stored value is re-encoded from the bytes actually on disk, not
                ' taken from the API response.
                backAgain = Convert.ToBase64String(File.ReadAllBytes(Path.Combine(dir_label_mixed, file_label_mixed)))
            Catch ex As Exception
                ' "0" is shorter than 200 characters, so a failed read-back always takes the
                ' corrupt-label branch below.
                backAgain = "0"
            End Try
            ' Base64 length is 4 × ceil(bytes / 3). A 147-byte file encodes to 196 characters and
            ' is rejected, while a 148-byte file gives 200 characters and is accepted.
            If Len(backAgain) < 200 Then
                Dim addList() As String = {sale_order_id, "ERROR", "Base64 corrupto"}
                ' Each log row holds the order id, a status and a message, in that order.
                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(addList)
                Return "0"
            Else
                ' Nothing here checks for an earlier row for the same order, so each successful
                ' call inserts a new one with the current server time.
                Command.CommandText = "INSERT INTO sale_order_tracking_number (sale_order_id,tracking_base64,date_created) VALUES(@sale_order_id, @tracking_base64,NOW());"
                Command.Parameters.AddWithValue("@sale_order_id", sale_order_id)
                Command.Parameters.AddWithValue("@tracking_base64", backAgain)
                _InsertUpdateData(Command)
                base64 = backAgain
            End If
        Catch ex As Exception
            Dim addList() As String = {sale_order_id, "ERROR", "Base64 corrupto, error de API"}
            WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(addList)
            Return "0"
        End Try
        ' base64 is assigned only on the success branch, and every other path has already returned
        ' "0".
        Return base64
    End Function
    Public Function _getMLLabelZPL(ByVal sale_order_id, ByVal sale_order_detail_id, ByVal shipment_id, ByVal rename, ByVal customer_id, ByVal product_id, ByVal seller_sku, ByVal quantity) As String
        Dim Command As New MySqlCommand
        Dim DestinationPath As String = clsRutas.Local("C:\MerchantExportCH\guias")
        Dim file_name_zip As String = sale_order_id & ".zip"
        If Not IO.Directory.Exists(DestinationPath) Then IO.Directory.CreateDirectory(DestinationPath)
        Try
            Dim FolderLabel As String
            ' The per-order folder works as a cache. If it exists, no token lookup or download
            ' happens, and the previously extracted text is reused.
            FolderLabel = clsRutas.Local("C:\MerchantExportCH\guias\" & sale_order_id)
            If Not Directory.Exists(FolderLabel) Then
                '1. traemos el token de acceso
                Dim country_id = "CHML"
                ' The token is read from m_configuration under the key MLC_ACCESS_TOKEN_ followed
                ' by CHML.
                Command.CommandText = "select `value` from m_configuration where `name` = 'MLC_ACCESS_TOKEN_" & country_id & "'"
                Dim tokenML = _execScalar(Command)
                Dim queryString As String = "https://api.mercadolibre.com/shipment_labels?shipment_ids=" & shipment_id & "&response_type=zpl2&access_token=" & tokenML
                Dim myWebClient As New System.Net.WebClient()
                ' DownloadFile throws on an HTTP or network error, which reaches the outer Catch
                ' and returns "0".
                myWebClient.DownloadFile(queryString, clsRutas.Local(DestinationPath & "\" & file_name_zip))
                ' The folder is created only after a successful download, so a failed download
                ' leaves no folder and the next call tries again.
                System.IO.Directory.CreateDirectory(FolderLabel)
                System.IO.Compression.ZipFile.ExtractToDirectory(clsRutas.Local(DestinationPath & "\" & file_name_zip), FolderLabel)
            End If


            ' The archive must contain a file with exactly this name. If it is missing, the open
            ' throws and the function returns "0".
            Using sr As New StreamReader(clsRutas.Local(FolderLabel & "\Etiqueta de envio.txt"))
                Dim Txtline As String, TxtEdit

                Txtline = sr.ReadLine()
                'verificamos si tiene insertado con el gad 3, de ser asi hay que borrar esa linea y trbajarlo como uno viejo
                Dim WasChanged As Boolean = False

                ' The first line is stored without a line break, and every later kept line is
                ' appended with vbCrLf.
                TxtEdit = Txtline
                Try
                    Dim InsertLabelBeforeGAD3 As Boolean = False
                    ' The loop reads one line ahead, so the first line is never tested against the
                    ' anchors inside the loop. Only the whole-text checks after the loop can find
                    ' an anchor there.
                    Do While Txtline IsNot Nothing
                        Console.WriteLine(Txtline)
                        Txtline = sr.ReadLine()
                        '3. No tiene gad3
                        If IsNothing(Txtline) Then
                            ' The loop only exits through this branch, so the flag is True for any
                            ' file with at least one line. An empty file skips the loop and
                            ' returns Nothing.
                            InsertLabelBeforeGAD3 = True
                            Exit Do
                        End If

                        ' Lines containing this graphic command are dropped from the output. All
                        ' other lines are kept.
                        If InStr(1, Txtline, "^GFB,192,192,3", vbTextCompare) > 0 Then
                            Txtline = Txtline
                        Else
                            TxtEdit += Txtline + vbCrLf
                        End If
                        ' Only the first anchor found gets the four fields, so they are printed
                        ' once per file.
                        If Not WasChanged Then
                            ' Example: sale_order_id 123, product_id 45, seller_sku AB and
                            ' quantity 2 add fields at y 460, 480, 500 and 520 reading "so: 123",
                            ' "sku: 45", "AB" and "qty: 2". The replacement is done in the
                            ' accumulated text, which already holds this line.
                            If InStr(1, Txtline, "^FO478,240^AdN,0,0^FWN^FH^FDBILL THIRD PARTY^FS", vbTextCompare) > 0 Then
                                TxtEdit = TxtEdit.Replace("^FO478,240^AdN,0,0^FWN^FH^FDBILL THIRD PARTY^FS", "^FO478,240^AdN,0,0^FWN^FH^FDBILL THIRD PARTY^FS " _
                                     & "^FO478,460^AdN,0,0^FWN^FH\^FDso: " & sale_order_id & "^FS " _
                                     & "^FO478,480^AdN,0,0^FWN^FH\^FDsku: " & product_id & "^FS " _
                                     & "^FO478,500^AdN,0,0^FWN^FH\^FD" & seller_sku & "^FS " _
                                     & "^FO478,520^AdN,0,0^FWN^FH\^FDqty: " & quantity & "^FS") + vbCrLf
                                WasChanged = True
                            ElseIf InStr(1, Txtline, "^FO135,365^A0N,23,23^FWN^FH\^FDOTROS^FS", vbTextCompare) > 0 Then
                                TxtEdit = TxtEdit.Replace("^FO135,365^A0N,23,23^FWN^FH\^FDOTROS^FS", "^FO135,365^A0N,23,23^FWN^FH\^FDOTROS^FS" _
                                     & " ^FO135,385^A0N,23,23^FWN^FH\^FDso:" & sale_order_id & "^FS" _
                                     & " ^FO135,405^A0N,23,23^FWN^FH\^FDsku:" & product_id & "^FS" _
                                     & " ^FO135,425^A0N,23,23^FWN^FH\^FD" & seller_sku & "^FS" _
                                     & " ^FO135,445^A0N,23,23^FWN^FH\^FDqty:" & quantity & "^FS") + vbCrLf
                                WasChanged = True
                            ElseIf InStr(1, Txtline, "^FX CUSTOM_DATA", vbTextCompare) > 0 Then
                                TxtEdit = TxtEdit.Replace("^FX CUSTOM_DATA", "^FX CUSTOM_DATA " _
                                      & "^FO235,585^A0N,23,23^FWN^FH\^FDso:" & sale_order_id & "^FS" _
                                      & " ^FO235,605^A0N,23,23^FWN^FH\^FDsku:" & product_id & "^FS" _
                                      & " ^FO235,625^A0N,23,23^FWN^FH\^FD" & seller_sku & "^FS" _
                                      & " ^FO235,645^A0N,23,23^FWN^FH\^FDqty:" & quantity & "^FS") + vbCrLf
                                WasChanged = True
                            ElseIf InStr(1, Txtline, "^FO28,415^A0N,40,35^FWN^FH^FDDESTINATARIO^FS", vbTextCompare) > 0 Then
                                TxtEdit = TxtEdit.Replace("^FO28,415^A0N,40,35^FWN^FH^FDDESTINATARIO^FS", "^FO28,415^A0N,40,35^FWN^FH^FDDESTINATARIO^FS" _
                                     & " ^FO235,685^A0N,23,23^FWN^FH\^FDso:" & sale_order_id & "^FS" _
                                     & " ^FO235,705^A0N,23,23^FWN^FH\^FDsku:" & product_id & "^FS" _
                                     & " ^FO235,725^A0N,23,23^FWN^FH\^FD" & seller_sku & "^FS" _
                                     & " ^FO235,745^A0N,23,23^FWN^FH\^FDqty:" & quantity & "^FS") + vbCrLf
                                WasChanged = True
                            ElseIf InStr(1, Txtline, "^FDRef:^FS", vbTextCompare) > 0 Then
                                TxtEdit = TxtEdit.Replace("^FDRef:^FS", "^FDRef:^FS" _
                                     & " ^FO235,685^A0N,23,23^FWN^FH\^FDso:" & sale_order_id & "^FS" _
                                     & " ^FO235,705^A0N,23,23^FWN^FH\^FDsku:" & product_id & "^FS" _
                                     & " ^FO235,725^A0N,23,23^FWN^FH\^FD" & seller_sku & "^FS" _
                                     & " ^FO235,745^A0N,23,23^FWN^FH\^FDqty:" & quantity & "^FS") + vbCrLf
                                WasChanged = True
                            ElseIf InStr(1, TxtEdit, "^FO693,200^A0N,,22^FDOrigin:^FS", vbTextCompare) > 0 Then
                                TxtEdit = TxtEdit.Replace("^FO693,200^A0N,,22^FDOrigin:^FS", "^FO693,200^A0N,,22^FDOrigin:^FS" _
                                     & " ^FO600,820^AdN,0,0^FWN^FH\^FDso:" & sale_order_id & "^FS" _
                                     & " ^FO600,840^AdN,0,0^FWN^FH\^FDsku:" & product_id & "^FS" _
                                     & " ^FO600,860^AdN,0,0^FWN^FH\^FD" & seller_sku & "^FS" _
                                     & " ^FO600,880^AdN,0,0^FWN^FH\^FDqty:" & quantity & "^FS") & vbCrLf
                                WasChanged = True
                            End If
                        End If

                    Loop
                    '2. Si no se modifico en el recorrido, lo inserta sobre la etiqueta completa
                    If InsertLabelBeforeGAD3 And Not WasChanged Then
                        ' The fallback searches the full text, so it catches anchors the loop
                        ' could not test, such as one on the first line.
                        If InStr(1, TxtEdit, "^FO478,240^AdN,0,0^FWN^FH^FDBILL THIRD PARTY^FS", vbTextCompare) > 0 Then
                            TxtEdit = TxtEdit.Replace("^FO478,240^AdN,0,0^FWN^FH^FDBILL THIRD PARTY^FS", "^FO478,240^AdN,0,0^FWN^FH^FDBILL THIRD PARTY^FS " _
                                & "^FO478,460^AdN,0,0^FWN^FH\^FDso: " & sale_order_id & "^FS " _
                                & "^FO478,480^AdN,0,0^FWN^FH\^FDsku: " & product_id & "^FS " _
                                & "^FO478,500^AdN,0,0^FWN^FH\^FD" & seller_sku & "^FS " _
                                & "^FO478,520^AdN,0,0^FWN^FH\^FDqty: " & quantity & "^FS") & vbCrLf
                        ElseIf InStr(1, TxtEdit, "^FO135,365^A0N,23,23^FWN^FH\^FDOTROS^FS", vbTextCompare) > 0 Then
                            TxtEdit = TxtEdit.Replace("^FO135,365^A0N,23,23^FWN^FH\^FDOTROS^FS", "^FO135,365^A0N,23,23^FWN^FH\^FDOTROS^FS" _
                                & " ^FO135,385^A0N,23,23^FWN^FH\^FDso:" & sale_order_id & "^FS" _
                                & " ^FO135,405^A0N,23,23^FWN^FH\^FDsku:" & product_id & "^FS" _
                                & " ^FO135,425^A0N,23,23^FWN^FH\^FD" & seller_sku & "^FS" _
                                & " ^FO135,445^A0N,23,23^FWN^FH\^FDqty:" & quantity & "^FS") & vbCrLf
                        ElseIf InStr(1, Txtline, "^FX CUSTOM_DATA", vbTextCompare) > 0 Then
                            TxtEdit += Txtline.Replace("^FX CUSTOM_DATA", "^FX CUSTOM_DATA " _
                                & "^FO235,585^A0N,23,23^FWN^FH\^FDso:" & sale_order_id & "^FS" _
                                & " ^FO235,605^A0N,23,23^FWN^FH\^FDsku:" & product_id & "^FS" _
                                & " ^FO235,625^A0N,23,23^FWN^FH\^FD" & seller_sku & "^FS" _
                                & " ^FO235,645^A0N,23,23^FWN^FH\^FDqty:" & quantity & "^FS") + vbCrLf
                            WasChanged = True
                        ElseIf InStr(1, Txtline, "^FO28,415^A0N,40,35^FWN^FH^FDDESTINATARIO^FS", vbTextCompare) > 0 Then
                            TxtEdit += Txtline.Replace("^FO28,415^A0N,40,35^FWN^FH^FDDESTINATARIO^FS", "^FO28,415^A0N,40,35^FWN^FH^FDDESTINATARIO^FS" _
                                 & " ^FO235,685^A0N,23,23^FWN^FH\^FDso:" & sale_order_id & "^FS" _
                                 & " ^FO235,705^A0N,23,23^FWN^FH\^FDsku:" & product_id & "^FS" _
                                 & " ^FO235,725^A0N,23,23^FWN^FH\^FD" & seller_sku & "^FS" _
                                 & " ^FO235,745^A0N,23,23^FWN^FH\^FDqty:" & quantity & "^FS") + vbCrLf
                            WasChanged = True
                        ElseIf InStr(1, TxtEdit, "^FDRef:^FS", vbTextCompare) > 0 Then
                            ' This fallback places the Ref fields with ^FT at x 12, y 662–722, not
                            ' at the ^FO235 positions the loop uses for the same anchor.
                            TxtEdit = TxtEdit.Replace("^FDRef:^FS", "^FDRef:^FS" _
                                 & " ^FT12,662^A0N,,21^FDso:" & sale_order_id & "^FS" _
                                 & " ^FT12,682^A0N,,21^FDsku:" & product_id & "^FS" _
                                 & " ^FT12,702^A0N,,21^FD" & seller_sku & "^FS" _
                                 & " ^FT12,722^A0N,,21^FDqty:" & quantity & "^FS") & vbCrLf
                        ElseIf InStr(1, TxtEdit, "^FO693,200^A0N,,22^FDOrigin:^FS", vbTextCompare) > 0 Then
                            TxtEdit = TxtEdit.Replace("^FO693,200^A0N,,22^FDOrigin:^FS", "^FO693,200^A0N,,22^FDOrigin:^FS" _
                                 & " ^FO600,820^AdN,0,0^FWN^FH\^FDso:" & sale_order_id & "^FS" _
                                 & " ^FO600,840^AdN,0,0^FWN^FH\^FDsku:" & product_id & "^FS" _
                                 & " ^FO600,860^AdN,0,0^FWN^FH\^FD" & seller_sku & "^FS" _
                                 & " ^FO600,880^AdN,0,0^FWN^FH\^FDqty:" & quantity & "^FS") & vbCrLf
                            WasChanged = True
                        ElseIf InStr(1, TxtEdit, "O07FF8,,::::::::::::::^FS", vbTextCompare) > 0 Then
                            ' The fields go right after the end of this graphic-data field, at x
                            ' 28, y 100–160.
                            TxtEdit = TxtEdit.Replace("O07FF8,,::::::::::::::^FS", "O07FF8,,::::::::::::::^FS" _
                                 & " ^FO28,100^AdN,0,0^FWN^FH\^FDso:" & sale_order_id & "^FS" _
                                 & " ^FO28,120^AdN,0,0^FWN^FH\^FDsku:" & product_id & "^FS" _
                                 & " ^FO28,140^AdN,0,0^FWN^FH\^FD" & seller_sku & "^FS" _
                                 & " ^FO28,160^AdN,0,0^FWN^FH\^FDqty:" & quantity & "^FS") & vbCrLf
                        Else 'Si no lo encuentra, simplemente lo inserta antes del ultimo renglon ^XZ
                            ' String.Replace changes every ^XZ, so each label in a multi-label
                            ' file gets the four fields at y 660–720, just before its end command.
                            TxtEdit = TxtEdit.Replace("^XZ", "^FO235,660^AdN,0,0^FWN^FH\^FDso:" & sale_order_id & "^FS" _
                                & " ^FO235,680^AdN,0,0^FWN^FH\^FDsku:" & product_id & "^FS" _
                                & " ^FO235,700^AdN,0,0^FWN^FH\^FD" & seller_sku & "^FS" _
                                & " ^FO235,720^AdN,0,0^FWN^FH\^FDqty:" & quantity & "^FS ^XZ") & vbCrLf
                            WasChanged = True
                        End If

                    End If

                    ' When the loop has already inserted the fields, the text is returned without
                    ' running the fallback.
                    Return TxtEdit
                Catch ex As Exception
                    ' An error while reading or rewriting returns whatever text has been built so
                    ' far, not "0".
                    Return TxtEdit
                End Try
            End Using

        Catch ex As Exception
            ' Failures before reading starts return "0": the token query, the download, the
            ' extraction or opening the text file.
            Return "0"
        End Try
    End Function
End Module
