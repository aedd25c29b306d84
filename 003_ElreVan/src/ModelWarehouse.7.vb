' Builds and merges shipping labels for sale orders. The base64 converters hand a label to clsPDF,
' with an extra editing step for ESTAFETA. The two merge functions read stored labels from
' sale_order_tracking_number, write them as files under the guias folder, join them into
' sale_order_id.pdf and return that file as base64, or "0" on no rows or failure. _CreaGuiaWSP
' wraps _CreateLabelWSP, which builds a ZPL label, saves it as sale_order_id.zpl and records it in
' three tables. Every function here uses the same folder and file names per order, so later runs
' overwrite earlier files.
Option Compare Text

Partial Module ModelWarehouse

    ''' <summary>
    ''' For carriers other than ESTAFETA, the input goes straight to clsPDF.Base64Converter. For
    ''' ESTAFETA, ConviertePDFEditable runs on the base64 first, and its result is what gets
    ''' converted.
    ''' </summary>
    Public Function _base64converter(string_b64, sale_order_id, product_id, seller_sku, quantity, carrier_name, customer_id, reference_order_number) As String

        Dim mdl = New MerchantBLLWPF.Modelos.clsPDF

        ' String.Compare returns 0 only on a match, ignoring case, so "estafeta" or "Estafeta"
        ' takes the Else branch.
        If String.Compare(carrier_name, "ESTAFETA", StringComparison.CurrentCultureIgnoreCase) <> 0 Then
            Return mdl.Base64Converter(string_b64, sale_order_id, product_id, seller_sku, quantity, carrier_name, customer_id, reference_order_number)
        Else
            ' The parameter is reassigned so that the edited document, not the original, feeds the
            ' shared Base64Converter call.
            string_b64 = mdl.ConviertePDFEditable(string_b64)

            Return mdl.Base64Converter(string_b64, sale_order_id, product_id, seller_sku, quantity, carrier_name, customer_id, reference_order_number)
        End If


    End Function

    ''' <summary>
    ''' Unlike _base64converter, neither branch edits string_b64 before calling Base64ConverterZPL.
    ''' </summary>
    Public Function _base64converterZPL(string_b64, sale_order_id, product_id, seller_sku, quantity, carrier_name, customer_id, reference_order_number) As String

        Dim mdl = New MerchantBLLWPF.Modelos.clsPDF

        If String.Compare(carrier_name, "ESTAFETA", StringComparison.CurrentCultureIgnoreCase) <> 0 Then
            Return mdl.Base64ConverterZPL(string_b64, sale_order_id, product_id, seller_sku, quantity, carrier_name, customer_id, reference_order_number)
        Else

            Return mdl.Base64ConverterZPL(string_b64, sale_order_id, product_id, seller_sku, quantity, carrier_name, customer_id, reference_order_number)
        End If


    End Function
    ''' <summary>
    ''' Takes the newest rows up to limit for the order. A type of 1 selects label_type 1, and any
    ''' other value selects label_type 3. Returns "0" both when no row matches and when the merge
    ''' fails, so callers cannot tell these cases apart.
    ''' </summary>
    Public Function _mergeTrackingLabelBase4(sale_order_id, limit, type, carrier_name) As String
        Dim cmd_tk_info As New MySqlConnector.MySqlCommand
        If type = 1 Then
            cmd_tk_info.CommandText = "SELECT * FROM sale_order_tracking_number WHERE sale_order_id = @sale_order_id AND tracking_number is not null AND label_type = 1 ORDER BY date_created desc LIMIT @limit;"
        Else
            cmd_tk_info.CommandText = "SELECT * FROM sale_order_tracking_number WHERE sale_order_id = @sale_order_id AND tracking_number is not null AND label_type = 3 ORDER BY date_created desc LIMIT @limit;"
        End If
        cmd_tk_info.Parameters.AddWithValue("@sale_order_id", sale_order_id)
        ' CInt runs outside the Try below, so a non-numeric limit throws to the caller instead of
        ' returning "0".
        cmd_tk_info.Parameters.AddWithValue("@limit", CInt(limit))

        ' Assumes the dataset has a first table. Row 0 is the most recent label because of the
        ' descending date order.
        Dim dst_tk_info As DataSet = _GetDataSet(cmd_tk_info, "label_ds")
        Dim dst_tk_info_count As Integer = dst_tk_info.Tables(0).Rows.Count
        If dst_tk_info_count <= 0 Then
            Return "0"
        Else


            Dim output_pdf As PdfEdit.Pdf.PdfDocument = New PdfEdit.Pdf.PdfDocument
            Dim in_pdf As PdfEdit.Pdf.PdfDocument = New PdfEdit.Pdf.PdfDocument
            Dim foldername As Object = clsRutas.Local("C:\MerchantExportCH\guias")
            Dim cont As Integer
            Dim listPdf = New List(Of String)
            ' For non-Estafeta carriers, each row is decoded and written as sale_order_id_i.pdf,
            ' with i as the row index. For Estafeta, the base64 strings are only collected in row
            ' order in listPdf, and no per-row file is written.
            For i As Integer = 0 To dst_tk_info.Tables(0).Rows.Count - 1

                If String.Compare(carrier_name, "Estafeta", StringComparison.CurrentCultureIgnoreCase) <> 0 Then

                    Dim filename = sale_order_id & "_" & i & ".pdf"


                    ' A value that is not valid base64 throws here, before the Try, so the caller
                    ' gets the exception rather than "0".
                    Dim bytes() As Byte = Convert.FromBase64String(dst_tk_info.Tables(0).Rows(i).Item("tracking_base64"))
                    ' The folder is created only on this branch. On the Estafeta path the loop
                    ' never touches the disk.
                    If Not System.IO.Directory.Exists(foldername) Then
                        System.IO.Directory.CreateDirectory(foldername)
                    End If


                    Dim ImageFilePath As String = System.IO.Path.Combine(foldername, filename)

                    System.IO.File.WriteAllBytes(ImageFilePath, bytes)
                Else
                    listPdf.Add(dst_tk_info.Tables(0).Rows(i).Item("tracking_base64"))
                End If

            Next

            ' cont goes up only after a file has been appended, so the message shows which file
            ' failed. With three rows, a failure opening _2 happens after _1 was appended, so it
            ' reports 2. A failure on _0 or _1 reports 1, and the Estafeta path always reports 1.
            cont = 1

            Try
                Dim filename_b As Object
                filename_b = sale_order_id & "_0.pdf"

                Dim mdl = New MerchantBLLWPF.Modelos.clsPDF

                If String.Compare(carrier_name, "Estafeta", StringComparison.CurrentCultureIgnoreCase) <> 0 Then
                    ' File _0 is opened as the editable base, and every page of each later file is
                    ' appended after it. The merged page order therefore follows the rows, newest
                    ' first.
                    output_pdf = PdfEdit.Pdf.IO.PdfReader.Open(clsRutas.Local(foldername & "\" & filename_b), PdfEdit.Pdf.IO.PdfDocumentOpenMode.Modify)

                    For i As Integer = 1 To dst_tk_info.Tables(0).Rows.Count - 1
                        filename_b = sale_order_id & "_" & i & ".pdf"

                        in_pdf = PdfEdit.Pdf.IO.PdfReader.Open(clsRutas.Local(foldername & "\" & filename_b), PdfEdit.Pdf.IO.PdfDocumentOpenMode.Import)
                        For Each page As PdfEdit.Pdf.PdfPage In in_pdf.Pages
                            output_pdf.AddPage(page)
                        Next

                        cont = cont + 1
                    Next

                    output_pdf.SetLicenseInfo("companyName", "licenseKey")
                    ' Saving to sale_order_id.pdf replaces any earlier merge for the same order.
                    output_pdf.Save(clsRutas.Local(foldername & "\" & sale_order_id & ".pdf"))
                Else
                    ' clsPDF builds the merged file at the same path from the collected base64
                    ' strings, so both branches leave their result in one place.
                    mdl.CreateMergedPDF(clsRutas.Local(foldername & "\" & sale_order_id & ".pdf"), listPdf.ToArray, carrier_name)
                End If

                ' Both branches meet here: the merged file is read back from disk and encoded, so
                ' the return value matches what was saved.
                Dim pdfBase64_2 = Convert.ToBase64String(System.IO.File.ReadAllBytes(clsRutas.Local(foldername & "\" & sale_order_id & ".pdf")))

                ' The barcode reader gets the merged label, the order id and the user id shown on
                ' the main form. Its result is not used, but an exception from it still leads to
                ' the "0" return below.
                mdl.LeeCodigoBarrasDePDF(pdfBase64_2, sale_order_id, MDIParent1.UserID_lbl.Text)

                Return pdfBase64_2
            Catch ex As Exception
                MsgBox("La guia en la posicion: " & cont & " esta erronea", MsgBoxStyle.Information, "Aviso")
                Return "0"
            End Try

        End If
    End Function
    ''' <summary>
    ''' Unlike _mergeTrackingLabelBase4, this has no label_type filter and no carrier branch. It
    ''' always writes per-row files, appends only the first page of each later file, and skips the
    ''' barcode step.
    ''' </summary>
    Public Function _mergeWarrantyTrackingLabelBase4(sale_order_id, limit) As String
        Dim cmd_tk_info As New MySqlConnector.MySqlCommand

        cmd_tk_info.CommandText = "SELECT * FROM sale_order_tracking_number WHERE sale_order_id = @sale_order_id AND tracking_number is not null ORDER BY date_created desc LIMIT @limit;"
        cmd_tk_info.Parameters.AddWithValue("@sale_order_id", sale_order_id)
        cmd_tk_info.Parameters.AddWithValue("@limit", CInt(limit))

        Dim dst_tk_info As DataSet = _GetDataSet(cmd_tk_info, "label_ds")
        Dim dst_tk_info_count As Integer = dst_tk_info.Tables(0).Rows.Count
        If dst_tk_info_count <= 0 Then
            Return "0"
        Else


            Dim output_pdf As PdfEdit.Pdf.PdfDocument = New PdfEdit.Pdf.PdfDocument
            Dim in_pdf As PdfEdit.Pdf.PdfDocument = New PdfEdit.Pdf.PdfDocument
            Dim out_pdf As PdfEdit.Pdf.PdfDocument = New PdfEdit.Pdf.PdfDocument
            Dim foldername As Object = clsRutas.Local("C:\MerchantExportCH\guias")
            Dim cont As Integer

            For i As Integer = 0 To dst_tk_info.Tables(0).Rows.Count - 1

                Dim filename = sale_order_id & "_" & i & ".pdf"


                Dim bytes() As Byte = Convert.FromBase64String(dst_tk_info.Tables(0).Rows(i).Item("tracking_base64"))
                If Not System.IO.Directory.Exists(foldername) Then
                    System.IO.Directory.CreateDirectory(foldername)
                End If
                ' FileMode.Create truncates a file left by an earlier run before writing the
                ' decoded bytes.
                Dim FileStream As New System.IO.FileStream(clsRutas.Local(foldername & "\" & filename), System.IO.FileMode.Create)
                FileStream.Write(bytes, 0, bytes.Length)
                FileStream.Close()

            Next

            cont = 1

            Try
                Dim filename_b As Object
                filename_b = sale_order_id & "_0.pdf"

                output_pdf = PdfEdit.Pdf.IO.PdfReader.Open(clsRutas.Local(foldername & "\" & filename_b), PdfEdit.Pdf.IO.PdfDocumentOpenMode.Modify)

                For i As Integer = 1 To dst_tk_info.Tables(0).Rows.Count - 1
                    filename_b = sale_order_id & "_" & i & ".pdf"

                    in_pdf = PdfEdit.Pdf.IO.PdfReader.Open(clsRutas.Local(foldername & "\" & filename_b), PdfEdit.Pdf.IO.PdfDocumentOpenMode.Import)

                    ' Only page 0 of each later file is appended, so the extra pages of a
                    ' multi-page label are dropped from the merge.
                    Dim pageInPdf As PdfEdit.Pdf.PdfPage = output_pdf.AddPage(in_pdf.Pages(0))
                    cont = cont + 1
                Next

                output_pdf.SetLicenseInfo("companyName", "licenseKey")
                output_pdf.Save(clsRutas.Local(foldername & "\" & sale_order_id & ".pdf"))

                ' The saved merge is read back from disk so the returned base64 reflects the file
                ' as written.
                Dim FileStream As New System.IO.FileStream(clsRutas.Local(foldername & "\" & sale_order_id & ".pdf"), System.IO.FileMode.Open)
                Dim bytes2((FileStream.Length)) As Byte
                FileStream.Read(bytes2, 0, FileStream.Length)
                FileStream.Close()


                Dim pdfBase64_2 = Convert.ToBase64String(bytes2)


                Return pdfBase64_2
            Catch ex As Exception
                MsgBox("La guia en la posicion: " & cont & " esta erronea", MsgBoxStyle.Information, "Aviso")
                Return "0"
            End Try

        End If
    End Function


    ''' <summary>
    ''' Returns the label text from _CreateLabelWSP, or "0" after logging an ERROR row for the order
    ''' in the WarehouseDeliveryOrderListLog grid.
    ''' </summary>
    Public Function _CreaGuiaWSP(ByVal sale_order_id, ByVal reference_order_number, ByVal product_id, ByVal seller_sku, ByVal quantity,
                                 ByVal carrier_name, ByRef service_type, ByRef warehouse_id, ByRef tracking_number, ByRef ID_PROCESO, ByRef BARRA, ByRef IDENTIFICADOR, ByRef BOLETA,
                                 ByRef GUIA, ByRef product_name, ByRef nombre, ByRef direccion, ByRef destino, ByRef amount) As String
        Dim cmd As New MySqlConnector.MySqlCommand
        Dim foldername As String = clsRutas.Local("C:\MerchantExportCH\guias")
        Dim filename As String = sale_order_id & ".zpl"
        If Not System.IO.Directory.Exists(foldername) Then
            System.IO.Directory.CreateDirectory(foldername)
        End If

        Try
            Dim mdll = New MerchantBLLWPF.Modelos.mdlLiverpool
            ' The ByRef arguments are passed through unchanged to build the label and the database
            ' rows.
            Dim pdfBase64 As String = _CreateLabelWSP(sale_order_id, reference_order_number, product_id, seller_sku, quantity, carrier_name, service_type, warehouse_id, tracking_number, ID_PROCESO, BARRA, IDENTIFICADOR, BOLETA, GUIA, product_name, nombre, direccion, destino, amount)
            '============================ Revision de ZPL CORRECTO =================================================
            If Len(pdfBase64) < 200 Then
                ' Also reached for the empty string that _CreateLabelWSP returns from its own
                ' Catch, since its length is 0.
                Dim actRow As String()
                actRow = New String() {sale_order_id, "ERROR", "ZPL corrupto"}
                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(actRow)
                Return "0"
            End If
            Return pdfBase64
        Catch ex As Exception
            ' Handles exceptions that escape _CreateLabelWSP, such as those from the folder setup
            ' before its Try. The log text differs so the two failure kinds can be told apart.
            Dim actRow As String()
            actRow = New String() {sale_order_id, "ERROR", "ZPL corrupto, error de Codigo ZPL WSP"}
            WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(actRow)
            Return "0"
        End Try

    End Function

    ''' <summary>
    ''' Same checks and logging as _CreaGuiaWSP, but delegates to _CreateMultiLabelWSP and also
    ''' passes respuesta by reference.
    ''' </summary>
    Public Function _CreaMultiGuiaWSP(ByVal sale_order_id, ByVal reference_order_number, ByVal product_id, ByVal seller_sku, ByVal quantity,
                                 ByVal carrier_name, ByRef service_type, ByRef warehouse_id, ByRef tracking_number, ByRef ID_PROCESO, ByRef BARRA, ByRef IDENTIFICADOR, ByRef BOLETA,
                                 ByRef GUIA, ByRef product_name, ByRef nombre, ByRef direccion, ByRef destino, ByRef respuesta, ByRef amount) As String
        Dim cmd As New MySqlConnector.MySqlCommand
        Dim foldername As String = clsRutas.Local("C:\MerchantExportCH\guias")
        Dim filename As String = sale_order_id & ".zpl"
        If Not System.IO.Directory.Exists(foldername) Then
            System.IO.Directory.CreateDirectory(foldername)
        End If

        Try
            Dim mdll = New MerchantBLLWPF.Modelos.mdlLiverpool
            Dim pdfBase64 As String = _CreateMultiLabelWSP(sale_order_id, reference_order_number, product_id, seller_sku, quantity, carrier_name, service_type, warehouse_id, tracking_number, ID_PROCESO, BARRA, IDENTIFICADOR, BOLETA, GUIA, product_name, nombre, direccion, destino, respuesta, amount)
            '============================ Revision de ZPL CORRECTO =================================================
            If Len(pdfBase64) < 200 Then
                Dim actRow As String()
                actRow = New String() {sale_order_id, "ERROR", "ZPL corrupto"}
                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(actRow)
                Return "0"
            End If
            Return pdfBase64
        Catch ex As Exception
            Dim actRow As String()
            actRow = New String() {sale_order_id, "ERROR", "ZPL corrupto, error de Codigo ZPL WSP"}
            WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(actRow)
            Return "0"
        End Try

    End Function


    ''' <summary>
    ''' The label is built as plain ZPL text, saved to sale_order_id.zpl, and then recorded in the
    ''' database. The returned value is that raw text, not base64, despite the variable name. On any
    ''' exception it shows a message and returns "".
    ''' </summary>
    Private Function _CreateLabelWSP(ByVal sale_order_id, ByVal reference_order_number, ByVal product_id, ByVal seller_sku, ByVal quantity,
                                     ByVal carrier_name, ByRef service_type, ByRef warehouse_id, ByRef tracking_number, ByRef ID_PROCESO, ByRef BARRA, ByRef IDENTIFICADOR, ByRef BOLETA,
                                     ByRef GUIA, ByRef product_name, ByRef nombre, ByRef direccion, ByRef destino, ByRef amount) As String

        Dim cmd_ins As New MySqlConnector.MySqlCommand
        Dim foldername As String = clsRutas.Local("C:\MerchantExportCH\guias")
        Dim filename As String = sale_order_id & ".zpl"
        If Not System.IO.Directory.Exists(foldername) Then
            System.IO.Directory.CreateDirectory(foldername)
        End If
        Dim convertedPdf As String = ""

        Try
            ' ^XA opens the ZPL format and ^XZ at the end closes it. ^PW1181 and ^LL1772 set the
            ' print width and label length in dots.
            convertedPdf += "^XA" + vbCrLf
            convertedPdf += "^MMT" + vbCrLf
            convertedPdf += "^PW1181" + vbCrLf
            convertedPdf += "^LL1772" + vbCrLf
            convertedPdf += "^LS0" + vbCrLf
            convertedPdf += "^FO192,1280^GFA,24576,24576,00096,:Z64 :" + vbCrLf
            ' A value of Nothing in any field below makes ToString throw, which the Catch turns
            ' into the "" return.
            convertedPdf += "^FT388,360^A0N,75,74^FH^FDWSP - MKZ^FS" + vbCrLf
            ' Each text line uses the same font and x position. From the second line on, the y
            ' coordinate steps by 73 dots: 640, 713, 786 and so on.
            convertedPdf += "^FT119,577^A0N,45,50^FH^FDSO: " + sale_order_id.ToString + "^FS" + vbCrLf
            convertedPdf += "^FT119,640^A0N,45,50^FH^FDProduct_id: " + product_id.ToString + "^FS" + vbCrLf
            convertedPdf += "^FT119,713^A0N,45,50^FH^FDSeller_SKU: " + seller_sku.ToString + "^FS" + vbCrLf
            convertedPdf += "^FT119,786^A0N,45,50^FH^FDDescripcion: " + product_name.ToString + "^FS" + vbCrLf
            convertedPdf += "^FT119,859^A0N,45,50^FH^FDIdproceso: " + ID_PROCESO.ToString + "^FS" + vbCrLf
            convertedPdf += "^FT119,932^A0N,45,50^FH^FDtracking_number: " + tracking_number.ToString + "^FS" + vbCrLf
            convertedPdf += "^FT119,1005^A0N,45,50^FH^FDNombre: " + nombre.ToString + "^FS" + vbCrLf
            convertedPdf += "^FT119,1078^A0N,45,50^FH^FDDireccion: " + direccion.ToString + "^FS" + vbCrLf
            convertedPdf += "^FT119,1151^A0N,45,50^FH^FDDestino: " + destino.ToString + "^FS" + vbCrLf
            convertedPdf += "^FT119,1224^A0N,45,50^FH^FDCantidad:  " + quantity.ToString + "^FS" + vbCrLf
            ' ^LRY turns on field reversal, so the 220-dot-thick box drawn at 90,225 appears as an
            ' inverted band behind the header text at y 360. ^LRN then turns reversal off again.
            convertedPdf += "^LRY^FO90,225^GB991,0,220^FS^LRN" + vbCrLf
            ' Two Code 128 barcodes follow, with ID_PROCESO at y 1500 and tracking_number at y
            ' 1700. In each field, >; starts the data in subset C, the numeric digit-pair mode.
            convertedPdf += "^BY5,3,100^FT371,1500^BCN,,Y,N" + vbCrLf
            convertedPdf += "^FD>;" + ID_PROCESO.ToString + "^FS" + vbCrLf
            convertedPdf += "^BY5,3,100^FT371,1700^BCN,,Y,N" + vbCrLf
            convertedPdf += "^FD>;" + tracking_number.ToString + "^FS" + vbCrLf
            ' ^PQ1 requests a single printed copy.
            convertedPdf += "^PQ1,0,1,Y^XZ" + vbCrLf

            'WRITE FILE
            System.IO.File.WriteAllText(System.IO.Path.Combine(foldername, filename), convertedPdf)

            ' This text is what gets stored in the tracking_base64 column and returned to the
            ' caller.
            Dim pdfBase64 = convertedPdf

            If Len(pdfBase64) < 100 Then
                MsgBox("No se pudo generar guia: " & "Documento Vacio", MsgBoxStyle.Critical, "Error")
                pdfBase64 = ""
                Return pdfBase64
            End If
            ' One command object is reused for three statements. Parameters.Clear before each one
            ' keeps parameters from the previous statement from carrying over.
            cmd_ins.CommandText = "INSERT INTO sale_order_tracking_number (sale_order_id,tracking_number,tracking_base64,date_created) VALUES(@sale_order_id, @tracking_number, @tracking_base64,NOW());"
            cmd_ins.Parameters.Clear()
            cmd_ins.Parameters.AddWithValue("@sale_order_id", sale_order_id)
            ' Each call to _InsertUpdateData runs on its own, so a failure in a later statement
            ' leaves the earlier rows in place.
            cmd_ins.Parameters.AddWithValue("@tracking_number", CStr(tracking_number))
            cmd_ins.Parameters.AddWithValue("@tracking_base64", pdfBase64)
            _InsertUpdateData(cmd_ins)

            ' The order header gets ID_PROCESO as its tracking number, while the two tracking
            ' tables get tracking_number.
            cmd_ins.CommandText = "UPDATE sale_order_header SET tracking_number = @id_proceso WHERE sale_order_id = @sale_order_id"
            cmd_ins.Parameters.Clear()
            cmd_ins.Parameters.AddWithValue("@id_proceso", CStr(ID_PROCESO))
            cmd_ins.Parameters.AddWithValue("@sale_order_id", sale_order_id)
            _InsertUpdateData(cmd_ins)

            ' shipment_type is fixed at 1, and the user id comes from the main form label, just as
            ' in the merge path.
            cmd_ins.CommandText = "INSERT INTO shipping_label_info (sale_order_id, tracking_number, carrier_name, service_type, shipment_cost, shipment_type, user_id, date_created) VALUES(@sale_order_id,@tracking_number,@carrier_name,@service_type,@amount,1,@user_id, NOW());"
            cmd_ins.Parameters.Clear()
            cmd_ins.Parameters.AddWithValue("@sale_order_id", sale_order_id)
            cmd_ins.Parameters.AddWithValue("@tracking_number", CStr(tracking_number))
            cmd_ins.Parameters.AddWithValue("@carrier_name", CStr(carrier_name))
            cmd_ins.Parameters.AddWithValue("@service_type", CStr(service_type))
            cmd_ins.Parameters.AddWithValue("@amount", CStr(amount))
            cmd_ins.Parameters.AddWithValue("@user_id", MDIParent1.UserID_lbl.Text)
            _InsertUpdateData(cmd_ins)

            ' The order detail form shows ID_PROCESO, matching the value just written to
            ' sale_order_header.
            SaleOrderDetailForm.TrackingNumberTxt.Text = ID_PROCESO

            Return pdfBase64

        Catch ex As Exception
            ' The empty return is shorter than 200 characters, so _CreaGuiaWSP also logs it as a
            ' corrupt ZPL and returns "0".
            MsgBox("No se pudo generar guia: " & ex.Message, MsgBoxStyle.Critical, "Error")
            Return ""
        End Try

    End Function


End Module
