' Builds and prints shipping paperwork for sale orders: ZPL label text for thermal printers, and a
' landscape PDF handover list. The two label functions read a ZPL text file line by line, drop
' lines holding one fixed graphic command, and add order details after the first line that holds a
' known marker. _getMLLabelZPLNew first downloads and unzips the label from the shipment-labels
' web API, then records the result in sale_order_tracking_number. _getTrackingNumberBase64 reads
' the newest stored row back and writes it to disk as a PDF. Under Option Compare Text the InStr
' marker searches ignore case.
Option Compare Text

Imports System.IO
Imports PdfPrintingNet
Imports MySqlConnector
Imports MerchantBLLWPF
Imports RestSharp
Imports Newtonsoft.Json
Imports System.Security.Cryptography
Imports System.Net
Imports Telerik.WinControls.UI

Partial Module ModelWarehouse

    ''' <summary>
    ''' Returns the edited ZPL text, or "0" if the download, unzip or file open throws. Every call
    ''' that reaches the insert adds a new tracking row, even when the label came from a folder
    ''' already on disk.
    ''' </summary>
    Public Function _getMLLabelZPLNew(sale_order_id, sale_order_detail_id, shipment_id, rename, customer_id, product_id, seller_sku, quantity, ByRef carrier_name, tracking_number) As String
        Dim _SQL As New MySqlConnector.MySqlCommand
        Dim _path As String = clsRutas.Local("C:\MerchantExportCH\guias")
        Dim _fileName As String = sale_order_id & ".zip"

        'Create folder
        If Not System.IO.Directory.Exists(_path) Then
            'Create Folder
            System.IO.Directory.CreateDirectory(_path)
        End If

        Try
            Dim _unzipUrl As String = clsRutas.Local("C:\MerchantExportCH\guias\" & sale_order_id)
            ' The per-order folder works as a cache: when it exists, no request is made and the
            ' text file already extracted there is read again.
            If Not System.IO.Directory.Exists(_unzipUrl) Then
                Dim _param As String = "CHML"
                ' The token is read from m_configuration under the name MLC_ACCESS_TOKEN_CHML.
                _SQL.CommandText = "select `value` from m_configuration where `name` = 'MLC_ACCESS_TOKEN_" & _param & "'"
                Dim _accessToken As String = _execScalar(_SQL)
                ' The base URL comes from the mdlMercadoLibre.Url app setting when it is present,
                ' otherwise from the public endpoint; response_type=zpl2 asks for ZPL text,
                ' delivered as a zip.
                Dim _url As String = If(System.Configuration.ConfigurationManager.AppSettings("mdlMercadoLibre.Url"), "https://api.mercadolibre.com") & "/shipment_labels?shipment_ids=" & shipment_id & "&response_type=zpl2" & "&access_token=" & _accessToken
                Dim client2 As WebClient = New WebClient()
                client2.DownloadFile(_url, clsRutas.Local(_path & "\" & _fileName))
                ' The folder is created only after the download has succeeded, so a failed
                ' download leaves no folder and the next call tries again.
                System.IO.Directory.CreateDirectory(_unzipUrl)
                System.IO.Compression.ZipFile.ExtractToDirectory(clsRutas.Local(_path & "\" & _fileName), _unzipUrl)
            End If

            Using sr As StreamReader = New StreamReader(clsRutas.Local(_unzipUrl & "\" & "Etiqueta de envio.txt"))
                Dim line As String
                Dim _break = False
                ' Read and display the lines from the file until the end 
                ' of the file is reached.
                Dim _toReturn As String = ""
                ' The first line seeds the result as it is; each later line is appended followed
                ' by a line break.
                line = sr.ReadLine()
                _toReturn = line
                Try
                    Dim _exitsEnding = False
                    Do While (Not line Is Nothing)
                        Console.WriteLine(line)
                        line = sr.ReadLine()
                        If IsNothing(line) Then
                            _break = True
                            Exit Do
                        End If
                        ' Lines that contain this graphic field command are left out of the
                        ' result; every other line is kept.
                        If InStr(1, line, "^GFB,192,192,3") > 0 Then
                        Else
                            _toReturn = _toReturn + line & vbNewLine
                        End If

                        ' Only the first marker line is expanded. That line was already appended
                        ' just above, so the result holds it twice: once plain, and once followed
                        ' by four text fields at x=100, y=1220 to 1310 in steps of 30.
                        If Not _exitsEnding Then
                            If InStr(1, line, "^FX  END_FOOTER  ^FS") > 0 Then

                                Dim _newLine As String = line.Replace("^FX  END_FOOTER  ^FS", "^FX  END_FOOTER  ^FS ^FO100,1220^A0N,32,32^FB400,1,0,L^FH^FDS.O:" & sale_order_id & "^FS ^FO100,1250^A0N,32,32^FB400,1,0,L^FDSku:" & product_id & "^FS ^FO100,1280^A0N,32,32^FB400,1,0,L^FH^FDSeller_sku:" & seller_sku & "^FS ^FO100,1310^A0N,32,32^FB400,1,0,L^FH^FDQuantity:" & quantity & "^FS")
                                _toReturn = _toReturn & _newLine & vbNewLine
                                _exitsEnding = True
                            End If
                        End If
                    Loop
                    ' Single quotes become spaces before the text is stored and returned.
                    _toReturn = _toReturn.Replace("'", " ")
                    ' date_created comes from the server's NOW(), and _getTrackingNumberBase64
                    ' picks the newest row by that column.
                    _SQL.CommandText = "INSERT INTO sale_order_tracking_number (sale_order_id, tracking_number, tracking_base64,date_created) VALUES(@sale_order_id, @tracking_number, @tracking_base64,NOW());"
                    _SQL.Parameters.AddWithValue("@sale_order_id", sale_order_id)
                    _SQL.Parameters.AddWithValue("@tracking_number", tracking_number)
                    _SQL.Parameters.AddWithValue("@tracking_base64", _toReturn)
                    _InsertUpdateData(_SQL)
                    Return _toReturn
                Catch ex As Exception
                    Return _toReturn
                End Try
            End Using

        Catch ex As Exception
            Return "0"
        End Try
    End Function

    ''' <summary>
    ''' Edits a ZPL label already saved as &lt;sale_order_id&gt;.txt in the guias folder; nothing is
    ''' downloaded or stored. The path argument is overwritten. If the file is missing, the
    ''' StreamReader throws and the result is "0".
    ''' </summary>
    Public Function _getLPLabelZPL(path, sale_order_id, reference, product_id, seller_sku, quantity) As String
        Dim _SQL As New MySqlConnector.MySqlCommand
        path = clsRutas.Local("C:\MerchantExportCH\guias")
        Dim fileName As String = sale_order_id & ".zpl"
        Dim fileNameTxt As String = sale_order_id & ".txt"
        fileNameTxt = clsRutas.Local(path & "\" & fileNameTxt)

        If Not System.IO.Directory.Exists(path) Then
            System.IO.Directory.CreateDirectory(path)
        End If

        Try
            Using sr As StreamReader = New StreamReader(fileNameTxt.ToString())
                Dim line As String
                Dim _break = False
                ' Read and display the lines from the file until the end 
                ' of the file is reached.
                Dim _toReturn = ""
                line = sr.ReadLine()
                _toReturn = line
                Try
                    Dim _exitsEnding = False
                    Do While (Not line Is Nothing)
                        Console.WriteLine(line)
                        line = sr.ReadLine()
                        If IsNothing(line) Then
                            _break = True
                            Exit Do
                        End If
                        ' Same filtering and splicing as in _getMLLabelZPLNew, but the anchor is
                        ' the BILL SENDER field. Five fields (SO, reference, SKU, seller SKU,
                        ' quantity) go at x=360, y=882 to 962 in steps of 20, and the anchor line
                        ' again appears twice.
                        If InStr(1, line, "^GFB,192,192,3") > 0 Then
                        Else
                            _toReturn = _toReturn + line & vbNewLine
                        End If

                        If Not _exitsEnding Then
                            If InStr(1, line, "^FO478,262^AdN,0,0^FWN^FH^FDBILL SENDER^FS") > 0 Then

                                Dim _newLine As String = line.Replace("^FO478,262^AdN,0,0^FWN^FH^FDBILL SENDER^FS", "^FO478,262^AdN,0,0^FWN^FH^FDBILL SENDER^FS ^FO360,882^AdN,0,0^FWN^FH^FDSO:" & sale_order_id & "^FS ^FO360,902^AdN,0,0^FWN^FH^FDREFERENCE:" & reference & "^FS ^FO360,922^AdN,0,0^FWN^FH^FDSKU:" & product_id & "^FS ^FO360,942^AdN,0,0^FWN^FH^FDSELLER_SKU:" & seller_sku & "^FS ^FO360,962^AdN,0,0^FWN^FH^FDQTY:" & quantity & "^FS")
                                _toReturn = _toReturn & _newLine & vbNewLine
                                _exitsEnding = True
                            End If
                        End If
                    Loop
                    Return _toReturn
                Catch ex As Exception
                    Return _toReturn
                End Try
            End Using

        Catch ex As Exception
            Return "0"
        End Try
    End Function

    ''' <summary>
    ''' Returns the newest stored label for the order and label type, ordered by date_created, and
    ''' writes its decoded bytes to &lt;sale_order_id&gt;.pdf in the guias folder. With flag set,
    ''' rows without a tracking number are skipped.
    ''' </summary>
    Public Function _getTrackingNumberBase64(sale_order_id As String, label_type As String, Optional flag As Boolean = False) As String
        Dim _SQL As New MySqlConnector.MySqlCommand
        If flag Then
            _SQL.CommandText = "SELECT tracking_base64 FROM sale_order_tracking_number WHERE sale_order_id = @sale_order_id AND label_type = @label_type AND tracking_number is not null order by date_created DESC LIMIT 1;"
        Else
            _SQL.CommandText = "SELECT tracking_base64 FROM sale_order_tracking_number WHERE sale_order_id = @sale_order_id AND label_type = @label_type order by date_created DESC LIMIT 1;"
        End If
        _SQL.Parameters.AddWithValue("@sale_order_id", sale_order_id)
        _SQL.Parameters.AddWithValue("@label_type", label_type)

        Dim _base64 As String = _execScalar(_SQL)
        If IsDBNull(_base64) Then
            Return "0"
        Else
            Try
                ' Convert.FromBase64String throws FormatException for text that is not valid
                ' Base64; that, or a write error, makes the function return "0".
                File.WriteAllBytes(clsRutas.Local("C:\MerchantExportCH\guias\" & sale_order_id & ".pdf"), Convert.FromBase64String(_base64))
                'Se creo clase para imprimir sin abrir un proceso
                Dim imp As New MerchantBLLWPF.Modelos.clsPDF
                Return _base64
            Catch ex As Exception
                Return "0"
            End Try
        End If
    End Function

    ''' <summary>
    ''' Writes the rows of the first table in dataset_list as one PDF per page of up to 45 rows,
    ''' named _&lt;carrier&gt;_&lt;batch&gt;_&lt;page&gt;.pdf, and sends each file to the printer
    ''' right after saving it. Each row needs the columns date_created, sale_order_id, seller_sku,
    ''' tracking_number and carrier_name.
    ''' </summary>
    Public Sub _printTrackingNumberList(carrier_name, batch, dataset_list)
        ' "\" is integer division, so _perPage is the index of the last page, and the loop below
        ' runs 0 To _perPage inclusive. For example, 100 rows give 2, and pages 0, 1 and 2 are
        ' built; 90 rows give 1.
        Dim _perPage As Integer = (dataset_list.Tables(0).Rows.Count - 1) \ 45
        Dim _counter As Integer = 0
        ' _sonderPrinter2 is the index of the next row to draw and carries over between pages, so
        ' each page's inner loop resumes where the last one stopped; _counter counts the rows on
        ' the current page.
        Dim _sonderPrinter2 As Integer = 0

        ' With zero rows, (0 - 1) \ 45 truncates toward zero to 0, so one page is still built and
        ' printed, with only its header and footer.
        For c = 0 To _perPage
            Dim _path As String = clsRutas.Local("C:\MerchantExportCH\")
            Dim _pdfName As String = "_" & carrier_name & "_" & batch & "_" & c & ".pdf"

            If Not System.IO.Directory.Exists(_path) Then
                System.IO.Directory.CreateDirectory(_path)
            End If

            Dim pdfDoc As New PdfEdit.Pdf.PdfDocument
            Dim drawFont6 As New PdfEdit.Drawing.XFont("Arial", 6)
            Dim drawFont9 As New PdfEdit.Drawing.XFont("Arial", 9)
            Dim drawFont12 As New PdfEdit.Drawing.XFont("Arial", 12)
            Dim drawFont15 As New PdfEdit.Drawing.XFont("Arial", 15)
            Dim drawPen As New PdfEdit.Drawing.XPen(Color.Black, 3)
            Dim drawPenLine As New PdfEdit.Drawing.XPen(Color.Black, 1)
            Dim pdfPage As PdfEdit.Pdf.PdfPage = pdfDoc.AddPage()
            pdfPage.Orientation = PdfEdit.PageOrientation.Landscape
            pdfPage.Size = PdfEdit.PageSize.Letter
            Dim gfx As PdfEdit.Drawing.XGraphics = PdfEdit.Drawing.XGraphics.FromPdfPage(pdfPage)

            ' Rows start at y=-115 and move down 15 each, so the 45th row lands at -115 + 44 × 15
            ' = 545, above the footer rule at 575.
            Dim _lastpoint As Int32 = -115
            Dim _pagepoint As Int32 = 15
            Dim _datenow As String
            _datenow = String.Format("{0:yyyy-MM-dd H:mm:ss}", DateTime.Now.AddDays(0))

            ' The page label is zero-based and counts against the last index: 100 rows print "Pag:
            ' 0 de 2" through "Pag: 2 de 2".
            gfx.DrawString("Total: " & dataset_list.Tables(0).Rows.Count & " / Pag: " & c & " de " & _perPage, drawFont9, PdfEdit.Drawing.XBrushes.Black, (New System.Drawing.Point(15, -150)))

            gfx.DrawString("*" & _datenow & "*", drawFont9, PdfEdit.Drawing.XBrushes.Black, (New System.Drawing.Point(500, -150)))

            gfx.DrawLine(drawPenLine, New Point(5, -145), New Point(600, -145))
            gfx.DrawString("Fecha", drawFont9, PdfEdit.Drawing.XBrushes.Black, (New System.Drawing.Point(25, -135)))
            gfx.DrawString("Pedido", drawFont9, PdfEdit.Drawing.XBrushes.Black, (New System.Drawing.Point(140, -135)))
            gfx.DrawString("Sku", drawFont9, PdfEdit.Drawing.XBrushes.Black, (New System.Drawing.Point(215, -135)))
            gfx.DrawString("#Guia", drawFont9, PdfEdit.Drawing.XBrushes.Black, (New System.Drawing.Point(345, -135)))
            gfx.DrawString("Paqueteria", drawFont9, PdfEdit.Drawing.XBrushes.Black, (New System.Drawing.Point(510, -135)))

            gfx.DrawLine(drawPenLine, New Point(10, -125), New Point(600, -125))

            For i = _sonderPrinter2 To dataset_list.Tables(0).Rows.Count - 1
                gfx.DrawString(dataset_list.Tables(0).Rows(i)("date_created").ToString, drawFont9, PdfEdit.Drawing.XBrushes.Black, (New System.Drawing.Point(15, _lastpoint)))
                gfx.DrawString(dataset_list.Tables(0).Rows(i)("sale_order_id"), drawFont9, PdfEdit.Drawing.XBrushes.Black, (New System.Drawing.Point(145, _lastpoint)))
                gfx.DrawString(dataset_list.Tables(0).Rows(i)("seller_sku"), drawFont9, PdfEdit.Drawing.XBrushes.Black, (New System.Drawing.Point(200, _lastpoint)))
                gfx.DrawString(dataset_list.Tables(0).Rows(i)("tracking_number"), drawFont9, PdfEdit.Drawing.XBrushes.Black, (New System.Drawing.Point(340, _lastpoint)))
                gfx.DrawString(dataset_list.Tables(0).Rows(i)("carrier_name"), drawFont9, PdfEdit.Drawing.XBrushes.Black, (New System.Drawing.Point(510, _lastpoint)))

                gfx.DrawLine(drawPenLine, New Point(15, _lastpoint + 5), New Point(600, _lastpoint + 5))
                _lastpoint = _lastpoint + 15
                _counter = _counter + 1
                _sonderPrinter2 = _sonderPrinter2 + 1
                ' After 45 rows the counter resets and the page closes; the next pass of the outer
                ' loop continues from _sonderPrinter2.
                If _counter >= 45 Then
                    _counter = 0
                    Exit For
                End If
            Next

            gfx.DrawLine(drawPenLine, New Point(5, 575), New Point(600, 575))
            gfx.DrawString("Operador: ___________________________________       Placas: __________________________________", drawFont9, PdfEdit.Drawing.XBrushes.Black, (New System.Drawing.Point(11, 585)))
            gfx.DrawString("Batch: " & batch, drawFont9, PdfEdit.Drawing.XBrushes.Black, (New System.Drawing.Point(500, 585)))

            gfx.Dispose() 'Release ALL used resource
            pdfDoc.SetLicenseInfo("companyName", ("licenseKey"))
            pdfDoc.Save(clsRutas.Local(_path & "\" & _pdfName))

            Dim pdfPrint As New PdfPrint("demoCompany", ("demoKey"))
            Dim path2 As String = clsRutas.Local(_path & "\" & _pdfName)
            'Shall I print this PDF with landscape orientation?
            'If False pdf file will be printed with portrait orientation
            pdfPrint.Copies = CShort(1)
            pdfPrint.IsLandscape = False
            pdfPrint.Scale = PdfPrint.ScaleTypes.DefaultOrFit2Printable
            pdfPrint.IsContentCentered = False
            Dim settings As New System.Drawing.Printing.PrinterSettings
            Dim internalPrinterName As String

            ' A new PrinterSettings reports the system default printer; if reading its name
            ' throws, an empty name is passed on instead.
            Try
                internalPrinterName = settings.PrinterName
            Catch
                internalPrinterName = ""
            Finally
                settings = Nothing
            End Try

            pdfPrint.PrinterName = internalPrinterName

            'HINT: Landscape orientation, margins, contentcentered should be set for every such printing request

            Dim status As PdfPrint.Status = pdfPrint.Print(path2)
            ' A failed print only shows a message box; the loop still goes on to build, save and
            ' print the remaining pages.
            If status <> PdfPrint.Status.Ok Then MsgBox("No se pudo imprimir. Impresora: '" & internalPrinterName & "' Estado: " & status.ToString(), MsgBoxStyle.Information, "Error")

        Next
    End Sub
End Module
