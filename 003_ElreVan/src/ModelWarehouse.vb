' Each function gets a shipping label for one sale order, saves it as a PDF named after the order
' id in the guias folder, and returns it as a Base64 string, or "0" on failure. The label comes
' from a URL held in the database, from an endpoint read from m_configuration, or from an API
' model object. Several functions stamp the order id, SKU, seller SKU and quantity onto every page
' with PdfEdit, save over the same file, then read it back so the Base64 includes the stamps. Five
' of the seven functions insert that Base64 into sale_order_tracking_number; the two ending in
' BETA/BETAZPL that use mdlLiverpool only return it. All of them share one file path per order, so
' a later call for the same order overwrites the earlier file.
Imports Newtonsoft.Json
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports System.IO
Imports System.Net
Imports System.Data.OleDb
Imports MerchantBLLWinForm.Modelos
Imports MerchantBLLWPF.Modelos
Imports MySqlConnector
Partial Module ModelWarehouse
    ''' <summary>
    ''' Reads the label URL from the order header, downloads and stamps the PDF, stores its Base64
    ''' as a new tracking row, and returns it; any exception anywhere in the body yields "0" with
    ''' nothing logged.
    ''' </summary>
    Public Function _dowloadB64_Falabella(ByVal tracking_number, ByVal sale_order_id, ByVal product_id, ByVal seller_sku, ByVal quantity) As String

        Dim cmd1 As New MySqlCommand

        Dim tracking_base64_response As String
        Try

            ' The comments column of sale_order_header is used as the download URL for the label.
            cmd1.CommandText = "select comments from sale_order_header WHERE sale_order_id = @sale_order_id;"
            cmd1.Parameters.AddWithValue("@sale_order_id", sale_order_id)
            Dim _endpoint = _execScalar(cmd1)

            ' The file is named only by sale_order_id, so downloading again for the same order
            ' replaces the previous PDF.
            Dim SaveDirectory As String = clsRutas.Local("C:\MerchantExportCH\guias")
            Dim pdf_name = sale_order_id & ".pdf"
            Dim label_url = _endpoint


            Dim client As New System.Net.WebClient


            ' Any failure here, such as an empty or missing URL or a network error, jumps to the
            ' Catch and the function returns "0".
            client.DownloadFile(label_url, clsRutas.Local(SaveDirectory & "\" & pdf_name))

            Dim docp = New PdfEdit.Pdf.PdfDocument
            ' Opened in Modify mode so the text drawn below goes into this same document, which is
            ' then saved back to the same path.
            docp = PdfEdit.Pdf.IO.PdfReader.Open(clsRutas.Local(SaveDirectory & "\" & pdf_name), PdfEdit.Pdf.IO.PdfDocumentOpenMode.Modify)

            Dim font = New PdfEdit.Drawing.XFont("Arial", 9)


            Dim XG As PdfEdit.Drawing.XGraphics

            For Each pdp As PdfEdit.Pdf.PdfPage In docp.Pages
                XG = PdfEdit.Drawing.XGraphics.FromPdfPage(pdp)
                Dim d_x = pdp.Width.Point
                Dim d_y = pdp.Height.Point
                Dim xxpos As Integer

                ' Page width in points selects the text column. Example: width 612 gives 612 >
                ' 400, so xxpos = 42. Width 288 gives xxpos = 138. The Double result is converted
                ' to Integer on assignment.
                If d_x > 400 Then
                    xxpos = d_x - 570
                Else
                    xxpos = d_x - 150
                End If

                ' Four lines are drawn 10 points apart, at y = 150, 160, 170 and 180, from the
                ' same xxpos.
                XG.DrawString("SO: " & sale_order_id, font, PdfEdit.Drawing.XBrushes.Black, New Point(xxpos, 150))

                XG.DrawString("SKU: " & product_id, font, PdfEdit.Drawing.XBrushes.Black, New Point(xxpos, 160))

                XG.DrawString(seller_sku, font, PdfEdit.Drawing.XBrushes.Black, New Point(xxpos, 170))

                XG.DrawString("QTY: " & quantity, font, PdfEdit.Drawing.XBrushes.Black, New Point(xxpos, 180))

                ' The graphics object for each page is disposed before the next page is opened and
                ' before the document is saved.
                XG.Dispose()
            Next

            docp.SetLicenseInfo("companyName", "licenseKey")
            ' Saving over the downloaded file is what makes the Base64 read below contain the
            ' stamped text.
            docp.Save(clsRutas.Local(SaveDirectory & "\" & pdf_name))

            Dim tracking_base64 As String

            tracking_base64 = Convert.ToBase64String(File.ReadAllBytes(clsRutas.Local(SaveDirectory & "\" & pdf_name)))


            ' The command still holds @sale_order_id from the SELECT. Clearing it first avoids
            ' adding a second parameter with the same name.
            cmd1.Parameters.Clear()
            cmd1.CommandText = "INSERT INTO sale_order_tracking_number (sale_order_id,tracking_base64,date_created) VALUES(@sale_order_id, @tracking_base64,NOW());"
            cmd1.Parameters.AddWithValue("@sale_order_id", sale_order_id)
            cmd1.Parameters.AddWithValue("@tracking_base64", tracking_base64)
            ' Each successful call inserts a new row. Nothing here checks for an existing row for
            ' the order, so repeated calls add more rows.
            _InsertUpdateData(cmd1)
            tracking_base64_response = tracking_base64

        Catch ex As Exception

            tracking_base64_response = "0"
        End Try
        Return tracking_base64_response
    End Function
    ''' <summary>
    ''' Builds the label URL from the ENDPOINT_LN_GETLABEL setting plus shippment_id and
    ''' reference_order_number, then downloads, stamps, stores and returns the label. If any step in
    ''' the Try fails, it falls back to whatever file is on disk for the order.
    ''' </summary>
    Public Function _downloadB64_LNLabel_BETA(ByVal sale_order_id, ByVal shippment_id, ByVal reference_order_number, ByVal product_id, ByVal seller_sku, ByVal quantity) As String
        Dim tracking_base64_response As String
        Dim label_url As String


        Dim cmd1 As New MySqlCommand
        cmd1.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENDPOINT_LN_GETLABEL';"
        ' This query runs outside the Try, so a database error here reaches the caller instead of
        ' becoming "0".
        Dim _endpoint = _execScalar(cmd1)

        Dim SaveDirectory As String = clsRutas.Local("C:\MerchantExportCH\guias")
        Dim pdf_name = sale_order_id & ".pdf"

        ' WebClient.DownloadFile does not create folders, so the directory is created before any
        ' download.
        If Not System.IO.Directory.Exists(SaveDirectory) Then System.IO.Directory.CreateDirectory(SaveDirectory)

        Try

            ' Example: endpoint E, shippment_id 77 and reference R give
            ' "E?shippment_id=77&reference_order_number=R". The values are appended exactly as
            ' given.
            label_url = _endpoint & "?shippment_id=" & shippment_id & "&reference_order_number=" & reference_order_number
            Dim client As New System.Net.WebClient
            client.DownloadFile(label_url, clsRutas.Local(SaveDirectory & "\" & pdf_name))

            Dim docp = New PdfEdit.Pdf.PdfDocument
            docp = PdfEdit.Pdf.IO.PdfReader.Open(clsRutas.Local(SaveDirectory & "\" & pdf_name), PdfEdit.Pdf.IO.PdfDocumentOpenMode.Modify)

            Dim font = New PdfEdit.Drawing.XFont("Arial", 9)
            Dim XG As PdfEdit.Drawing.XGraphics

            For Each pdp As PdfEdit.Pdf.PdfPage In docp.Pages
                XG = PdfEdit.Drawing.XGraphics.FromPdfPage(pdp)
                Dim d_x = pdp.Width.Point
                Dim d_y = pdp.Height.Point
                Dim xxpos As Integer

                ' The threshold is 800 here, not 400. Example: width 842 gives xxpos = 372, and
                ' width 288 gives xxpos = 138.
                If d_x > 800 Then
                    xxpos = d_x - 470
                Else
                    xxpos = d_x - 150
                End If

                ' These labels get the four stamped lines lower on the page, at y = 290 through
                ' 320.
                XG.DrawString("SO: " & sale_order_id, font, PdfEdit.Drawing.XBrushes.Black, New Point(xxpos, 290))
                XG.DrawString("SKU: " & product_id, font, PdfEdit.Drawing.XBrushes.Black, New Point(xxpos, 300))
                XG.DrawString(seller_sku, font, PdfEdit.Drawing.XBrushes.Black, New Point(xxpos, 310))
                XG.DrawString("QTY: " & quantity, font, PdfEdit.Drawing.XBrushes.Black, New Point(xxpos, 320))

                XG.Dispose()
            Next

            docp.SetLicenseInfo("companyName", "licenseKey")
            docp.Save(clsRutas.Local(SaveDirectory & "\" & pdf_name))


            Dim tracking_base64 As String

            tracking_base64 = Convert.ToBase64String(File.ReadAllBytes(clsRutas.Local(SaveDirectory & "\" & pdf_name)))
            cmd1.Parameters.Clear()
            cmd1.CommandText = "INSERT INTO sale_order_tracking_number (sale_order_id,tracking_base64,date_created) VALUES(@sale_order_id, @tracking_base64,NOW());"
            cmd1.Parameters.AddWithValue("@sale_order_id", sale_order_id)
            cmd1.Parameters.AddWithValue("@tracking_base64", tracking_base64)
            _InsertUpdateData(cmd1)
            tracking_base64_response = tracking_base64

        Catch ex As Exception


            ' The fallback reads whatever file exists at the order's path. That may be the freshly
            ' downloaded but unstamped file, or one left by an earlier run. If the file does not
            ' exist, this call throws from inside the Catch, and that exception reaches the
            ' caller.
            Dim fs1 As New FileStream(clsRutas.Local(SaveDirectory & "\" & pdf_name), FileMode.Open)
            Dim byte1(fs1.Length) As Byte
            fs1.Read(byte1, 0, CInt(fs1.Length))
            fs1.Close()
            Dim tracking_number As String = System.Convert.ToBase64String(byte1)

            ' Fewer than 10 Base64 characters means only a few bytes (6 bytes encode to 8
            ' characters, 9 bytes to 12). That case is logged as empty Base64 and returns "0"
            ' without inserting a row.
            If Len(tracking_number) < 10 Then
                Dim row As String() = New String() {sale_order_id, "ERROR", "Base64 vacio"}
                ' The log grid row holds three columns: order id, status and message.
                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row)
                tracking_base64_response = "0"
                Return tracking_base64_response
            End If
            cmd1.Parameters.Clear()
            cmd1.CommandText = "INSERT INTO sale_order_tracking_number (sale_order_id,tracking_base64,date_created) VALUES(@sale_order_id, @tracking_base64,NOW());"
            cmd1.Parameters.AddWithValue("@sale_order_id", sale_order_id)
            cmd1.Parameters.AddWithValue("@tracking_base64", tracking_number)


            _InsertUpdateData(cmd1)

            tracking_base64_response = tracking_number
        End Try

        Return tracking_base64_response


    End Function
    ''' <summary>
    ''' Downloads the label from ENDPOINT_WM_GETLABEL, then calls ENDPOINT_WM_CONFIRMSHIPPING for
    ''' the same order, stamps the label, and stores it only if its Base64 is at least 200
    ''' characters long. Each failure adds a row to the log grid and returns "0".
    ''' </summary>
    Public Function _downloadB64_WMLabel_BETA(ByVal sale_order_id, ByVal reference_order_number, ByVal product_id, ByVal seller_sku, ByVal quantity) As String

        Dim tracking_base64_response As String

        Dim cmd As New MySqlCommand

        Dim SaveDirectory As String = clsRutas.Local("C:\MerchantExportCH\guias")
        Dim pdf_name = sale_order_id & ".pdf"

        If Not System.IO.Directory.Exists(SaveDirectory) Then System.IO.Directory.CreateDirectory(SaveDirectory)

        Try


            cmd.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENDPOINT_WM_GETLABEL';"
            Dim _endpoint = _execScalar(cmd)


            ' The order id sent is reference_order_number with "-A" appended. For example, 12345
            ' becomes "?order_id=12345-A".
            Dim label_url = _endpoint & "?order_id=" & reference_order_number & "-A"

            Dim client As New System.Net.WebClient
            client.DownloadFile(label_url, clsRutas.Local(SaveDirectory & "\" & pdf_name))


            ' The command has no parameters at this point, so swapping the CommandText is enough
            ' to reuse it.
            cmd.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENDPOINT_WM_CONFIRMSHIPPING';"
            _endpoint = _execScalar(cmd)
            label_url = _endpoint & "?order_id=" & reference_order_number & "-A"

            ' The confirmation response is saved beside the label as sale_order_id.pdf.xx and is
            ' not read again here. If this call fails, the label is never stamped or stored.
            client.DownloadFile(label_url, clsRutas.Local(SaveDirectory & "\" & pdf_name & ".xx"))


            Dim docp = New PdfEdit.Pdf.PdfDocument
            docp = PdfEdit.Pdf.IO.PdfReader.Open(clsRutas.Local(SaveDirectory & "\" & pdf_name), PdfEdit.Pdf.IO.PdfDocumentOpenMode.Modify)

            Dim font = New PdfEdit.Drawing.XFont("Arial", 9)
            Dim XG As PdfEdit.Drawing.XGraphics

            For Each pdp As PdfEdit.Pdf.PdfPage In docp.Pages
                XG = PdfEdit.Drawing.XGraphics.FromPdfPage(pdp)
                Dim d_x = pdp.Width.Point
                Dim d_y = pdp.Height.Point
                Dim xxpos As Integer
                ' Example: width 792 is over 790, so xxpos = 82. Width 612 gives xxpos = 372.
                If d_x > 790 Then
                    xxpos = d_x - 710
                Else
                    xxpos = d_x - 240
                End If
                ' The stamped block starts at y = 470 and steps 10 points per line, down to 500.
                Dim yypos As Integer = 470
                XG.DrawString("SO: " & sale_order_id, font, PdfEdit.Drawing.XBrushes.Black, New Point(xxpos, yypos))
                XG.DrawString("SKU: " & product_id, font, PdfEdit.Drawing.XBrushes.Black, New Point(xxpos, yypos + 10))
                XG.DrawString(seller_sku, font, PdfEdit.Drawing.XBrushes.Black, New Point(xxpos, yypos + 20))
                XG.DrawString("QTY: " & quantity, font, PdfEdit.Drawing.XBrushes.Black, New Point(xxpos, yypos + 30))

                XG.Dispose()
            Next

            docp.SetLicenseInfo("companyName", "licenseKey")
            docp.Save(clsRutas.Local(SaveDirectory & "\" & pdf_name))


            Dim tracking_base64 As String
            Dim fs As New FileStream(clsRutas.Local(SaveDirectory & "\" & pdf_name), FileMode.Open)
            Dim byte1(fs.Length) As Byte
            fs.Read(byte1, 0, CInt(fs.Length))
            fs.Close()
            tracking_base64 = System.Convert.ToBase64String(byte1)

            ' 200 Base64 characters is about 150 bytes. Anything shorter is logged as corrupt and
            ' returned as "0", and the Return inside the Try skips the insert.
            If Len(tracking_base64) < 200 Then
                Dim row As String() = New String() {sale_order_id, "ERROR", "Base64 corrupto"}
                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row)
                tracking_base64_response = "0"
                Return tracking_base64_response
            End If
            cmd.Parameters.Clear()
            cmd.CommandText = "INSERT INTO sale_order_tracking_number (sale_order_id,tracking_base64,date_created) VALUES(@sale_order_id, @tracking_base64,NOW());"
            cmd.Parameters.AddWithValue("@sale_order_id", sale_order_id)
            cmd.Parameters.AddWithValue("@tracking_base64", tracking_base64)
            _InsertUpdateData(cmd)
            tracking_base64_response = tracking_base64

        Catch ex As Exception
            ' Any exception, from the download, the PDF edit or the insert, is logged as an API
            ' error and returns "0".
            Dim row As String() = New String() {sale_order_id, "ERROR", "Base64 corrupto, erro de aPI"}
            WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row)
            tracking_base64_response = "0"
        End Try
        Return tracking_base64_response
    End Function
    ''' <summary>
    ''' Downloads the label by tracking_number from ENDPOINT_WM_PANGEA_GETLABEL and stores it as
    ''' downloaded, with no text stamped on it. There is no declared return type, so the result is
    ''' an Object holding the Base64 string or "0".
    ''' </summary>
    Public Function _downloadB64_WMLabel_PANGEA(ByVal sale_order_id, ByVal reference_order_number, ByVal product_id, ByVal seller_sku, ByVal quantity, ByVal tracking_number, ByVal shipping_id_number)

        Dim tracking_base64_response

        Dim cmd As New MySqlCommand

        Dim SaveDirectory As String = clsRutas.Local("C:\MerchantExportCH\guias")
        Dim pdf_name = sale_order_id & ".pdf"

        If Not System.IO.Directory.Exists(SaveDirectory) Then System.IO.Directory.CreateDirectory(SaveDirectory)

        Try

            cmd.CommandText = "SELECT value FROM m_configuration WHERE name = 'ENDPOINT_WM_PANGEA_GETLABEL';"
            Dim _endpoint = _execScalar(cmd)
            Dim label_url = _endpoint & "?tracking_number=" & tracking_number

            Dim client As New System.Net.WebClient
            client.DownloadFile(label_url, clsRutas.Local(SaveDirectory & "\" & pdf_name))
            Dim tracking_base64 As String
            tracking_base64 = System.Convert.ToBase64String(File.ReadAllBytes(clsRutas.Local(SaveDirectory & "\" & pdf_name)))
            ' A short result is logged and returned as "0" before the insert, the same as the size
            ' check in the function above.
            If Len(tracking_base64) < 200 Then
                Dim row As String() = New String() {sale_order_id, "ERROR", "Base64 corrupto"}
                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row)
                tracking_base64_response = "0"
                Return tracking_base64_response
            End If
            cmd.Parameters.Clear()
            cmd.CommandText = "INSERT INTO sale_order_tracking_number (sale_order_id,tracking_base64,date_created) VALUES(@sale_order_id, @tracking_base64,NOW());"
            cmd.Parameters.AddWithValue("@sale_order_id", sale_order_id)
            cmd.Parameters.AddWithValue("@tracking_base64", tracking_base64)
            _InsertUpdateData(cmd)
            tracking_base64_response = tracking_base64
        Catch ex As Exception
            ' Exceptions here are not logged to the grid; the caller only receives "0".
            tracking_base64_response = "0"
        End Try

        Return tracking_base64_response


    End Function
    ''' <summary>
    ''' Gets the label through the API model's GetLabel for the reference order and customer,
    ''' decodes the embedded Base64 into the order's PDF, re-encodes it from disk, and stores it as
    ''' a tracking row.
    ''' </summary>
    Public Function _downloadB64_CSLabel(sale_order_id As String, reference_order_number As String, product_id As Integer, seller_sku As String, quantity As Integer, carrier_name As String, customer_id As Integer)

        Dim tracking_base64_response

        Dim cmd As New MySqlCommand

        Try
            Dim SaveDirectory As String = clsRutas.Local("C:\MerchantExportCH\guias")
            Dim pdf_name = sale_order_id & ".pdf"


            Dim ClaroApi As New MerchantBLLWPF.Modelos.mdlClaro
            Dim GuiaResponse As MerchantBLLWPF.Modelos.clsGuiaClaro
            GuiaResponse = ClaroApi.GetLabel(reference_order_number, customer_id)

            ' A missing response or a missing guia_embarque returns "0" right away, with no log
            ' row and no file written.
            If GuiaResponse Is Nothing Then
                Return "0"
            End If

            If GuiaResponse.guia_embarque Is Nothing Then
                Return "0"
            End If

            ' Only the text after the "base64," marker is decoded. Example:
            ' "data:application/pdf;base64,JVBER..." has the marker at index 21, so decoding
            ' starts at index 28. If the marker is absent, IndexOf returns -1, and the first six
            ' characters are dropped before decoding.
            File.WriteAllBytes(Path.Combine(SaveDirectory, pdf_name), Convert.FromBase64String(GuiaResponse.guia_embarque.Substring(GuiaResponse.guia_embarque.IndexOf("base64,") + 7)))

            System.Threading.Thread.Sleep(500)

            Dim tracking_base64 As String
            ' Reading the bytes back from disk and encoding them again stores the Base64 of the
            ' file as written, not the API's original string.
            tracking_base64 = System.Convert.ToBase64String(File.ReadAllBytes(Path.Combine(SaveDirectory, pdf_name)))
            cmd.Parameters.Clear()
            cmd.CommandText = "INSERT INTO sale_order_tracking_number (sale_order_id,tracking_base64,date_created) VALUES(@sale_order_id, @tracking_base64,NOW());"
            cmd.Parameters.AddWithValue("@sale_order_id", sale_order_id)
            cmd.Parameters.AddWithValue("@tracking_base64", tracking_base64)
            _InsertUpdateData(cmd)
            tracking_base64_response = tracking_base64

        Catch ex As Exception
            tracking_base64_response = "0"
        End Try

        Return tracking_base64_response


    End Function

    ''' <summary>
    ''' Gets a Base64 label from mdlLiverpool.GetLabel and, except for ESTAFETA, passes it through
    ''' clsPDF barcode reading and Base64Converter with the stamp data. It writes the decoded PDF
    ''' and returns the Base64 read back from disk. This function inserts no tracking row.
    ''' </summary>
    Function _downloadB64_LPLabel_BETA(ByVal sale_order_id, ByVal reference_order_number, ByVal product_id, ByVal seller_sku, ByVal quantity, ByVal carrier_name) As String
        Dim tracking_base64_response As String
        Dim cmd As New MySqlCommand

        Dim SaveDirectory As String = clsRutas.Local("C:\MerchantExportCH\guias")
        Dim pdf_name As String = sale_order_id & ".pdf"
        If Not System.IO.Directory.Exists(SaveDirectory) Then System.IO.Directory.CreateDirectory(SaveDirectory)

        Try
            Dim LiverPoolApi As New mdlLiverpool

            Dim tracking_number As String = LiverPoolApi.GetLabel(reference_order_number, sale_order_id, carrier_name)
            System.Threading.Thread.Sleep(250)

            Dim pdfUtil As New clsPDF
            ' String.Compare returns 0 on a case-insensitive match, so "Estafeta" or "ESTAFETA"
            ' skips the conversion and the API's Base64 is written as-is.
            If String.Compare(carrier_name, "ESTAFETA", StringComparison.CurrentCultureIgnoreCase) <> 0 Then
                Dim pdfUtil_ As New clsPDF
                ' The user id comes from the text of MDIParent1.UserID_lbl. If that text is not
                ' numeric, CInt throws and the outer Catch logs an API error.
                tracking_number = pdfUtil_.LeeCodigoBarrasDePDF(tracking_number, sale_order_id, CInt(MDIParent1.UserID_lbl.Text))
                tracking_number = pdfUtil.Base64Converter(tracking_number, sale_order_id, product_id, seller_sku, CInt(quantity), carrier_name, 100, reference_order_number)
            End If

            ' Invalid Base64 makes FromBase64String throw, which lands in the outer Catch as
            ' "error de API".
            File.WriteAllBytes(Path.Combine(SaveDirectory, pdf_name), Convert.FromBase64String(tracking_number))
            System.Threading.Thread.Sleep(250)


            Dim tracking_base64 As String
            ' A read failure here becomes "0". That is below the 200-character minimum, so it is
            ' reported as corrupt rather than as an API error.
            Try
                tracking_base64 = System.Convert.ToBase64String(File.ReadAllBytes(Path.Combine(SaveDirectory, pdf_name)))
            Catch ex As Exception
                tracking_base64 = "0"
            End Try

            If Len(tracking_base64) < 200 Then
                Dim row As String() = New String() {sale_order_id, "ERROR", "Base64 corrupto"}
                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row)
                tracking_base64_response = "0"
                Return tracking_base64_response
            End If

            ' The caller receives the Base64; storing it in sale_order_tracking_number is not done
            ' in this function.
            tracking_base64_response = tracking_base64
        Catch ex As Exception
            Dim row As String() = New String() {sale_order_id, "ERROR", "Base64 corrupto, error de API"}
            WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row)
            tracking_base64_response = "0"
        End Try

        Return tracking_base64_response

    End Function

    ''' <summary>
    ''' ZPL-capable variant of the function above. IsPDF is passed ByRef into GetLabelZPL, so the
    ''' caller sees any change made there. For non-ESTAFETA carriers, a PDF label is converted and
    ''' written to disk, while a ZPL label goes through Base64ConverterZPL and no file is written.
    ''' ESTAFETA labels are returned as received.
    ''' </summary>
    Function _downloadB64_LPLabel_BETAZPL(ByVal sale_order_id, ByVal reference_order_number, ByVal product_id, ByVal seller_sku, ByVal quantity, ByVal carrier_name, ByRef IsPDF) As String
        Dim tracking_base64_response As String
        Dim cmd As New MySqlCommand

        Dim SaveDirectory As String = clsRutas.Local("C:\MerchantExportCH\guias")
        Dim pdf_name As String = sale_order_id & ".pdf"


        If Not System.IO.Directory.Exists(SaveDirectory) Then System.IO.Directory.CreateDirectory(SaveDirectory)

        Try
            Dim LiverPoolApi As New mdlLiverpool

            Dim tracking_number As String = LiverPoolApi.GetLabelZPL(reference_order_number, sale_order_id, carrier_name, IsPDF)
            System.Threading.Thread.Sleep(250)

            Dim pdfUtil As New clsPDF
            If String.Compare(carrier_name, "ESTAFETA", StringComparison.CurrentCultureIgnoreCase) <> 0 Then
                ' IsPDF is an untyped parameter, so it is converted to Boolean at run time when
                ' tested here.
                If IsPDF Then
                    Dim pdfutilpdf = New clsPDF
                    tracking_number = pdfutilpdf.LeeCodigoBarrasDePDF(tracking_number, sale_order_id, CInt(MDIParent1.UserID_lbl.Text))
                    tracking_number = pdfUtil.Base64Converter(tracking_number, sale_order_id, product_id, seller_sku, CInt(quantity), carrier_name, 100, reference_order_number)
                    File.WriteAllBytes(Path.Combine(SaveDirectory, pdf_name), Convert.FromBase64String(tracking_number))
                Else
                    tracking_number = pdfUtil.Base64ConverterZPL(tracking_number, sale_order_id, product_id, seller_sku, CInt(quantity), carrier_name, 100, reference_order_number)
                End If


            End If

            System.Threading.Thread.Sleep(250)

            ' The size check here is on the string in memory, not on a file read back from disk,
            ' because the ZPL and ESTAFETA paths write no file.
            If Len(tracking_number) < 200 Then
                Dim row As String() = New String() {sale_order_id, "ERROR", "Base64 corrupto"}
                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row)
                tracking_base64_response = "0"
                Return tracking_base64_response
            End If

            tracking_base64_response = tracking_number
        Catch ex As Exception
            Dim row As String() = New String() {sale_order_id, "ERROR", "Base64 corrupto, error de API"}
            WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(row)
            tracking_base64_response = "0"
        End Try

        Return tracking_base64_response

    End Function

End Module
