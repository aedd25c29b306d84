' Builds the warehouse print documents (a carrier shipment manifest, a per-batch picking list and
' a single product separator sheet) as PDF files in a local export folder, then sends each file
' straight to the default printer. Every method follows the same sequence: make sure the folder
' exists, draw one landscape page, dispose the graphics, save the file and print it. If the print
' status is not Ok, a message box shows the printer name and the status. The two list methods
' split their rows into separate PDF files of 45 rows each, using counters that carry over from
' one file to the next.
Imports System.Data.SqlClient
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms
Imports MerchantBLLWinForm
Imports IDAutomation.LinearBarCodeNet
Imports Telerik.WinControls
Imports System.Drawing.Printing
Imports MySqlConnector
Imports PdfPrintingNet

Partial Module ModelWarehouse


    ''' <summary>
    ''' Prints every row of the first table in dataset_list as a manifest of creation date, tracking
    ''' number and carrier. It writes one PDF and one print job per 45 rows. The caller must supply
    ''' a table with the columns date_created, tracking_number and carrier_name.
    ''' </summary>
    Public Sub _printShipmentManifest(ByVal carrier_name, ByVal batch, ByVal dataset_list)

        ' Integer division gives the last zero-based page index: 100 rows gives 99 \ 45 = 2, so
        ' pages 0, 1 and 2 hold rows 0–44, 45–89 and 90–99. For an empty table, -1 \ 45 truncates
        ' to 0, so one page with headers only is still produced.
        Dim total_pages = CInt((dataset_list.Tables(0).Rows.Count - 1) \ 45)

        ' cont_row counts rows on the current page and restarts at 0. total_cont_row is never
        ' reset, so each page resumes at the first row the previous page did not draw.
        Dim cont_row As Integer = 0
        Dim total_cont_row As Integer = 0

        For page = 0 To total_pages

            ' The page number is part of the file name, so each page of one batch and carrier gets
            ' its own file.
            Dim diDestino = clsRutas.Local("C:\MerchantExportCH\")

            Dim filename As String = "shipment_manifest_" & carrier_name & "_" & batch & "_" & page & ".pdf"

            If Not (System.IO.Directory.Exists(diDestino)) Then
                System.IO.Directory.CreateDirectory(diDestino)
            End If

            Dim pdf_doc As New PdfEdit.Pdf.PdfDocument

            Dim xfont6 As New PdfEdit.Drawing.XFont("Arial", 6)
            Dim xfont7 As New PdfEdit.Drawing.XFont("Arial", 9)
            Dim xfont12 As New PdfEdit.Drawing.XFont("Arial", 12)
            Dim xfont15 As New PdfEdit.Drawing.XFont("Arial", 15)

            Dim pen As New PdfEdit.Drawing.XPen(Color.Black, 3)
            Dim pen2 As New PdfEdit.Drawing.XPen(Color.Black, 1)

            Dim pdf_page As PdfEdit.Pdf.PdfPage = pdf_doc.AddPage()
            pdf_page.Orientation = PdfEdit.PageOrientation.Landscape
            pdf_page.Size = PdfEdit.PageSize.Letter

            Dim xgr As PdfEdit.Drawing.XGraphics = PdfEdit.Drawing.XGraphics.FromPdfPage(pdf_page)

            ' Rows start at -115 and advance 15 units each. With 45 rows the last one lands at
            ' -115 + 44 × 15 = 545, which is just above the footer rule at 575.
            Dim y As Integer = -115
            Dim y_month As Integer = 15

            Dim memo As String = $"{ DateTime.Now.AddDays(0):yyyy-MM-dd H:mm:ss}"

            ' The page label is zero-based on both sides, so a three-page run reads "Pag: 0 de 2"
            ' through "Pag: 2 de 2".
            xgr.DrawString("Total: " & dataset_list.Tables(0).Rows.Count & " / Pag: " & page & " de " & total_pages, xfont7, PdfEdit.Drawing.XBrushes.Black, New Point(15, -150))
            xgr.DrawString("*" & memo & "*", xfont7, PdfEdit.Drawing.XBrushes.Black, New Point(450, -150))
            xgr.DrawLine(pen2, New Point(5, -145), New Point(600, -145))

            xgr.DrawString("Fecha", xfont7, PdfEdit.Drawing.XBrushes.Black, New Point(25, -135))
            xgr.DrawString("#Guia", xfont7, PdfEdit.Drawing.XBrushes.Black, New Point(140, -135))
            xgr.DrawString("Paqueteria", xfont7, PdfEdit.Drawing.XBrushes.Black, New Point(300, -135))
            xgr.DrawLine(pen2, New Point(10, -125), New Point(600, -125))

            ' Starts at the first row not yet printed. For an empty table this range is 0 to -1,
            ' so no rows are drawn.
            For rows = total_cont_row To CInt(dataset_list.Tables(0).Rows.Count - 1)

                xgr.DrawString(dataset_list.Tables(0).Rows(rows)("date_created").ToString(), xfont7, PdfEdit.Drawing.XBrushes.Black, New Point(15, y))
                xgr.DrawString(dataset_list.Tables(0).Rows(rows)("tracking_number"), xfont7, PdfEdit.Drawing.XBrushes.Black, New Point(145, y))
                xgr.DrawString(dataset_list.Tables(0).Rows(rows)("carrier_name"), xfont7, PdfEdit.Drawing.XBrushes.Black, New Point(300, y))

                xgr.DrawLine(pen2, New Point(15, y + 5), New Point(600, y + 5))

                y += 15

                cont_row += 1
                total_cont_row += 1

                ' Leaves the loop after 45 rows so the next outer iteration starts a new PDF. The
                ' final page instead ends when the row range runs out.
                If cont_row >= 45 Then
                    cont_row = 0
                    Exit For
                End If

            Next

            xgr.DrawLine(pen2, New Point(5, 575), New Point(600, 575))
            xgr.DrawString("Operador: ___________________________________       Placas: __________________________________", xfont7, PdfEdit.Drawing.XBrushes.Black, New Point(11, 585))
            xgr.DrawString("Batch: " & batch, xfont7, PdfEdit.Drawing.XBrushes.Black, New Point(500, 585))
            ' The footer takes the signed-in user's email from the main window's label, so that
            ' form must be loaded when this runs.
            xgr.DrawString("Usuario: " & MDIParent1.UserEmail_lbl.Text, xfont7, PdfEdit.Drawing.XBrushes.Black, New Point(500, 600))

            ' The graphics are disposed before saving so the drawn content is complete in the
            ' document.
            xgr.Dispose()

            pdf_doc.SetLicenseInfo("companyName", "licenseKey")
            pdf_doc.Save(clsRutas.Local(diDestino & "\" & filename))

            Dim objPrint As PdfPrint = New PdfPrint("demoCompany", "demoKey")
            Dim outputFilePath As String = clsRutas.Local(diDestino & "\" & filename)

            objPrint.Copies = 1
            objPrint.IsLandscape = False
            objPrint.Scale = PdfPrintingNet.PdfPrint.ScaleTypes.NoScaling
            objPrint.IsContentCentered = False
            Dim printer_name As String
            ' A fresh PrinterSettings reports the system default printer. If reading it throws, an
            ' empty name is passed on instead of stopping the run.
            With New System.Drawing.Printing.PrinterSettings()
                Try
                    printer_name = .PrinterName
                Catch ex As Exception
                    printer_name = ""
                End Try
            End With
            objPrint.PrinterName = printer_name
            Dim intStat As PdfPrint.Status = objPrint.Print(outputFilePath)
            ' A failed print only shows a message. The loop goes on to save and print the
            ' remaining pages.
            If intStat <> PdfPrint.Status.Ok Then MsgBox("No se pudo imprimir. Impresora: '" & printer_name & "' Estado: " & intStat.ToString(), MsgBoxStyle.Information, "Error")

        Next

    End Sub

    ''' <summary>
    ''' Queries the batch's items, grouped by seller SKU, with the summed kit quantity as cont, and
    ''' prints them as a picking list. It uses the same 45-row paging, file-per-page saving and
    ''' printing as the shipment manifest.
    ''' </summary>
    Public Sub _printPickingList(ByVal batch)

        Dim command_select As New MySqlCommand
        ' Grouping by seller_sku gives one line per SKU, ordered by product name. The batch value
        ' is sent as a parameter, not pasted into the SQL text.
        command_select.CommandText = "SELECT
                                    a.product_id,
	                                a.seller_sku,
                                    a.product_name,
                                    a.warehouse_name,
	                                Sum( a.kit_qty ) AS cont 
                                FROM
	                                mu_v_picking_list_info AS a WHERE a.batch = @batch GROUP BY
	                                a.seller_sku 
                                ORDER BY
	                                a.product_name ASC;"
        command_select.Parameters.AddWithValue("@batch", batch)

        Dim dataset_list = _GetDataSet(command_select, "batch_ds")
        ' Same page count rule as the manifest: 46 rows gives 45 \ 45 = 1, so page 0 holds 45 rows
        ' and page 1 holds one.
        Dim total_pages = CInt((dataset_list.Tables(0).Rows.Count - 1) \ 45)

        Dim cont_row As Integer = 0
        Dim total_cont_row As Integer = 0

        For page = 0 To total_pages

            Dim diDestino = clsRutas.Local("C:\MerchantExportCH\")

            Dim filename As String = "picking_list_" & batch & "_" & page & ".pdf"

            If Not (System.IO.Directory.Exists(diDestino)) Then
                System.IO.Directory.CreateDirectory(diDestino)
            End If

            Dim pdf_doc As New PdfEdit.Pdf.PdfDocument

            Dim xfont6 As New PdfEdit.Drawing.XFont("Arial", 6)
            Dim xfont7 As New PdfEdit.Drawing.XFont("Arial", 9)
            Dim xfont12 As New PdfEdit.Drawing.XFont("Arial", 12)
            Dim xfont15 As New PdfEdit.Drawing.XFont("Arial", 15)

            Dim pen As New PdfEdit.Drawing.XPen(Color.Black, 3)
            Dim pen2 As New PdfEdit.Drawing.XPen(Color.Black, 1)

            Dim pdf_page As PdfEdit.Pdf.PdfPage = pdf_doc.AddPage()
            pdf_page.Orientation = PdfEdit.PageOrientation.Landscape
            pdf_page.Size = PdfEdit.PageSize.Letter

            Dim xgr As PdfEdit.Drawing.XGraphics = PdfEdit.Drawing.XGraphics.FromPdfPage(pdf_page)

            Dim y As Integer = -115
            Dim y_month As Integer = 15

            Dim memo As String = $"{ DateTime.Now.AddDays(0):yyyy-MM-dd H:mm:ss}"

            xgr.DrawString("Total: " & dataset_list.Tables(0).Rows.Count & " / Pag: " & page & " de " & total_pages, xfont7, PdfEdit.Drawing.XBrushes.Black, New Point(15, -150))
            xgr.DrawString("*" & memo & "*", xfont7, PdfEdit.Drawing.XBrushes.Black, New Point(450, -150))
            xgr.DrawLine(pen2, New Point(5, -145), New Point(600, -145))

            xgr.DrawString("Sku", xfont7, PdfEdit.Drawing.XBrushes.Black, New Point(25, -135))
            xgr.DrawString("SellerSku", xfont7, PdfEdit.Drawing.XBrushes.Black, New Point(70, -135))
            xgr.DrawString("Item", xfont7, PdfEdit.Drawing.XBrushes.Black, New Point(190, -135))
            xgr.DrawString("Piezas", xfont7, PdfEdit.Drawing.XBrushes.Black, New Point(490, -135))
            xgr.DrawLine(pen2, New Point(10, -125), New Point(600, -125))

            ' Reset for every page, so the footer total covers only the rows on that page, not the
            ' whole batch.
            Dim sum_qty = 0

            For rows = total_cont_row To CInt(dataset_list.Tables(0).Rows.Count - 1)

                xgr.DrawString(dataset_list.Tables(0).Rows(rows).Item("seller_sku").ToString(), xfont7, PdfEdit.Drawing.XBrushes.Black, New Point(15, y))
                xgr.DrawString(dataset_list.Tables(0).Rows(rows).Item("product_name"), xfont7, PdfEdit.Drawing.XBrushes.Black, New Point(145, y))
                xgr.DrawString(dataset_list.Tables(0).Rows(rows).Item("cont"), xfont7, PdfEdit.Drawing.XBrushes.Black, New Point(450, y))


                xgr.DrawLine(pen2, New Point(15, y + 5), New Point(600, y + 5))

                ' Adds the row's summed quantity. For example, a page with rows of 3, 5 and 2
                ' shows 10 in the footer under the Piezas column.
                sum_qty += dataset_list.Tables(0).Rows(rows).Item("cont")

                y += 15

                cont_row += 1
                total_cont_row += 1

                If cont_row >= 45 Then
                    cont_row = 0
                    Exit For
                End If

            Next

            xgr.DrawLine(pen2, New Point(5, 575), New Point(600, 575))
            ' Drawn at x 450, the same column as the per-row quantities, so the page total lines
            ' up beneath them.
            xgr.DrawString(sum_qty, xfont7, PdfEdit.Drawing.XBrushes.Black, New Point(450, 585))
            xgr.DrawString("Batch: " & batch, xfont7, PdfEdit.Drawing.XBrushes.Black, New Point(500, 585))
            xgr.DrawString("Imprimio: " & MDIParent1.UserEmail_lbl.Text, xfont7, PdfEdit.Drawing.XBrushes.Black, New Point(500, 600))

            xgr.Dispose()

            pdf_doc.SetLicenseInfo("companyName", "licenseKey")
            pdf_doc.Save(clsRutas.Local(diDestino & "\" & filename))


            ' The print settings, the default-printer lookup and the failure message are the same
            ' as in the manifest method.
            Dim objPrint As PdfPrint = New PdfPrint("demoCompany", "demoKey")
            Dim outputFilePath As String = clsRutas.Local(diDestino & "\" & filename)

            objPrint.Copies = 1
            objPrint.IsLandscape = False
            objPrint.Scale = PdfPrintingNet.PdfPrint.ScaleTypes.NoScaling
            objPrint.IsContentCentered = False
            Dim printer_name As String
            With New System.Drawing.Printing.PrinterSettings()
                Try
                    printer_name = .PrinterName
                Catch ex As Exception
                    printer_name = ""
                End Try
            End With
            objPrint.PrinterName = printer_name
            Dim intStat As PdfPrint.Status = objPrint.Print(outputFilePath)
            If intStat <> PdfPrint.Status.Ok Then MsgBox("No se pudo imprimir. Impresora: '" & printer_name & "' Estado: " & intStat.ToString(), MsgBoxStyle.Information, "Error")

        Next


    End Sub

    ''' <summary>
    ''' Prints one page for a single product in the batch, with the seller SKU in 50-point type, the
    ''' product id in parentheses and the quantity in cont. Unlike the list methods it makes exactly
    ''' one file and one print job per call.
    ''' </summary>
    Public Sub _printSeparatorPickingList(ByVal product_id, ByVal seller_sku, ByVal cont, ByVal batch)

        Dim diDestino = clsRutas.Local("C:\MerchantExportCH\")

        ' The name holds product id and batch but no page number, so a second call for the same
        ' product and batch reuses the same file name.
        Dim filename As String = "separdor_" & product_id & "_" & batch & ".pdf"

        If Not (System.IO.Directory.Exists(diDestino)) Then
            System.IO.Directory.CreateDirectory(diDestino)
        End If

        Dim pdf_doc As New PdfEdit.Pdf.PdfDocument

        Dim xfont6 As New PdfEdit.Drawing.XFont("Arial", 6)
        Dim xfont7 As New PdfEdit.Drawing.XFont("Arial", 9)
        Dim xfont12 As New PdfEdit.Drawing.XFont("Arial", 12)
        Dim xfont15 As New PdfEdit.Drawing.XFont("Arial", 15)
        Dim xfont50 As New PdfEdit.Drawing.XFont("Arial", 50)

        Dim pen As New PdfEdit.Drawing.XPen(Color.Black, 3)
        Dim pen2 As New PdfEdit.Drawing.XPen(Color.Black, 1)

        Dim pdf_page As PdfEdit.Pdf.PdfPage = pdf_doc.AddPage()
        pdf_page.Orientation = PdfEdit.PageOrientation.Landscape
        pdf_page.Size = PdfEdit.PageSize.Letter

        Dim xgr As PdfEdit.Drawing.XGraphics = PdfEdit.Drawing.XGraphics.FromPdfPage(pdf_page)

        Dim memo As String = $"{ DateTime.Now.AddDays(0):yyyy-MM-dd H:mm:ss}"


        ' The header total is the cont value passed by the caller, not a count computed here.
        xgr.DrawString("Total: " & cont, xfont7, PdfEdit.Drawing.XBrushes.Black, New Point(15, -150))
        xgr.DrawString("*" & memo & "*", xfont7, PdfEdit.Drawing.XBrushes.Black, New Point(500, -150))
        xgr.DrawLine(pen2, New Point(5, -145), New Point(600, -145))

        ' The large SKU, the id and the quantity are stacked at -350, -320 and -305, above the
        ' header rule at -145 where the list methods start their rows.
        xgr.DrawString(seller_sku, xfont50, PdfEdit.Drawing.XBrushes.Black, New Point(140, -350))
        xgr.DrawString("(" & product_id & ")", xfont15, PdfEdit.Drawing.XBrushes.Black, New Point(140, -320))
        xgr.DrawString(cont, xfont7, PdfEdit.Drawing.XBrushes.Black, New Point(140, -305))

        xgr.DrawLine(pen2, New Point(5, 575), New Point(600, 575))
        xgr.DrawString("Batch: " & batch, xfont7, PdfEdit.Drawing.XBrushes.Black, New Point(500, 585))

        ' As in the other methods, the graphics are released before the document is saved and
        ' printed.
        xgr.Dispose()

        pdf_doc.SetLicenseInfo("companyName", "licenseKey")
        pdf_doc.Save(clsRutas.Local(diDestino & "\" & filename))

        Dim objPrint As PdfPrint = New PdfPrint("demoCompany", "demoKey")
        Dim outputFilePath As String = clsRutas.Local(diDestino & "\" & filename)

        objPrint.Copies = 1
        objPrint.IsLandscape = False
        objPrint.Scale = PdfPrintingNet.PdfPrint.ScaleTypes.NoScaling
        objPrint.IsContentCentered = False
        Dim printer_name As String
        ' The default printer is resolved per call. An empty name is used if reading the settings
        ' throws.
        With New System.Drawing.Printing.PrinterSettings()
            Try
                printer_name = .PrinterName
            Catch ex As Exception
                printer_name = ""
            End Try
        End With
        objPrint.PrinterName = printer_name
        Dim intStat As PdfPrint.Status = objPrint.Print(outputFilePath)
        ' A failed print is reported only in a message box. The saved PDF remains in the export
        ' folder.
        If intStat <> PdfPrint.Status.Ok Then MsgBox("No se pudo imprimir. Impresora: '" & printer_name & "' Estado: " & intStat.ToString(), MsgBoxStyle.Information, "Error")

    End Sub

End Module
