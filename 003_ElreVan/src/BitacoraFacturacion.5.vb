' Lets the user download the invoice PDFs for the grid rows they have checked, either as a single
' file or bundled into one ZIP, and then reports the results. MainPDF reads the sale order id from
' each checked row and looks up its PDF URL and reference number in the Bsale_request table. It
' builds a list of reference-number and URL pairs, and records every row that fails lookup or
' validation as an error. After the downloads, the Finally block hands the error list and the
' three counters to MostrarErrores, which shows them on a log form. The remaining helpers convert
' loosely typed values with fallbacks.
Imports System.Data
Imports System.Data.OleDb
Imports System.Globalization
Imports Telerik.WinControls
Imports System.Drawing.Printing
Imports PdfPrintingNet
Imports System.IO
Imports System.IO.Compression
Imports MySqlConnector
Imports System.Net
Imports Parameter = PdfPrintingNet.Parameter
Imports Newtonsoft.Json

Imports RestSharp
Imports MerchantBLLWinForm.ConnectionWS
Imports MerchantBLLWinForm.CCsaleOrderMerchant
Imports MerchantBLLWinForm.Bsale_Request
Imports MerchantBLLWinForm.ConfigTokenBsale
Imports MerchantBLLWinForm.ConfiSeller
Imports MerchantBLLWinForm.CssaleOrder
Partial Public Class BitacoraFacturacion
    Inherits Telerik.WinControls.UI.RadForm

    Public Sub MainPDF()
        Dim errores As New List(Of String())
        Dim intentos As Integer = 0
        Dim exitosos As Integer = 0
        Dim fallidos As Integer = 0

        Try
            ' Item1 is the reference order number, which also becomes the PDF file name; Item2 is
            ' the download URL.
            Dim archivosParaDescargar As New List(Of Tuple(Of String, String))

            Dim objConexion As New MerchantBLLWPF.Modelos.clsConexion()

            ' PASO 1: Obtener todas las facturas seleccionadas válidas
            For Each fila As DataGridViewRow In DataGridView1.Rows
                ' Skips the grid's blank new-entry row, whose cells are empty.
                If fila.IsNewRow Then Continue For

                Dim valChk = fila.Cells("chk").Value
                ' Rows whose checkbox was never touched have a Nothing value, so they are skipped
                ' rather than passed to Convert.ToBoolean.
                If valChk IsNot Nothing AndAlso Convert.ToBoolean(valChk) Then
                    Dim numero_factura As String = fila.Cells("sale_order_id").Value?.ToString()

                    ' A checked row with no sale order id is skipped silently; it is neither
                    ' counted as failed nor added to the error list.
                    If String.IsNullOrEmpty(numero_factura) Then
                        Continue For
                    End If

                    ' The id is passed as a parameter, not concatenated into the SQL text.
                    Dim params As MySqlParameter() = {
                        New MySqlParameter("@sale_order_id", numero_factura)
                    }

                    Dim strSQL = "SELECT pdf_url, reference_order_number FROM Bsale_request WHERE sale_order_id = @sale_order_id"
                    Dim dt = objConexion.TraeDataTable(strSQL, params, CommandType.Text)

                    ' Only the first matching row is used when several share the same sale order
                    ' id.
                    If dt.Rows.Count > 0 Then
                        Dim pdf_url = dt.Rows(0)("pdf_url")?.ToString()
                        Dim reference_order_number = dt.Rows(0)("reference_order_number")?.ToString()

                        ' A row is queued only if the URL is non-empty and a well-formed absolute
                        ' URI, and a reference number is present; otherwise it counts as a failure
                        ' before any download is attempted.
                        If Not String.IsNullOrEmpty(pdf_url) AndAlso
                           Uri.IsWellFormedUriString(pdf_url, UriKind.Absolute) AndAlso
                           Not String.IsNullOrEmpty(reference_order_number) Then
                            archivosParaDescargar.Add(Tuple.Create(reference_order_number, pdf_url))
                        Else
                            errores.Add({numero_factura, "ERROR", "URL vacía o inválida"})
                            fallidos += 1
                            Continue For
                        End If

                    Else
                        errores.Add({numero_factura, "ERROR", "No se encontró PDF asociado"})
                        fallidos += 1
                        Continue For
                    End If
                End If
            Next

            ' PASO 2: Validar si hay algo
            If archivosParaDescargar.Count = 0 Then
                MessageBox.Show("No se encontró ninguna factura para descargar.", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Information)
                errores.Add({"N/A", "ERROR", "No se encontró ninguna factura para descargar"})
                MostrarErrores(errores, intentos, fallidos, exitosos)
                Return
            End If

            ' PASO 3: Si hay solo una, descargar directo
            With ProgressBar1
                .Visible = True
                .Minimum = 0
                ' Maximum equals the number of queued files, so the bar reaches full only on the
                ' multi-file path, which advances it once per file.
                .Maximum = archivosParaDescargar.Count
                .Value = 0
            End With

            ' For example, three checked rows where one has no match give two queued files, which
            ' takes the ZIP branch with fallidos already at 1.
            If archivosParaDescargar.Count = 1 Then
                Dim saveDialog As New SaveFileDialog() With {
                .Title = "Guardar archivo PDF",
                .Filter = "Archivos PDF (*.pdf)|*.pdf",
                .InitialDirectory = clsRutas.Local("C:\MerchantExportCH"),
                .FileName = archivosParaDescargar(0).Item1 & ".pdf"
                }

                ' If the dialog is cancelled, intentos and exitosos stay at 0, but the report is
                ' still shown from Finally.
                If saveDialog.ShowDialog() = DialogResult.OK Then
                    intentos = 1

                    Try
                        ' Each download uses its own WebClient, which is disposed as soon as that
                        ' file is written.
                        Using cliente As New WebClient()
                            cliente.DownloadFile(archivosParaDescargar(0).Item2, saveDialog.FileName)
                        End Using

                        exitosos = 1

                        MessageBox.Show("PDF descargado correctamente:" &
                                        Environment.NewLine &
                                        saveDialog.FileName, "Éxito",
                                        MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Catch ex As Exception
                        errores.Add({archivosParaDescargar(0).Item1, "ERROR", ex.Message})
                        fallidos = 1

                        MessageBox.Show("No se pudo descargar el PDF: " &
                                        ex.Message, "Error",
                                        MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try

                End If

            Else
                ' PASO 4: Varias → descargarlas y comprimirlas
                Dim folderDialog As New FolderBrowserDialog() With {
                .Description = "Selecciona una carpeta para guardar el archivo ZIP",
                .SelectedPath = clsRutas.Local("C:\MerchantExportCH")
                }

                If folderDialog.ShowDialog() = DialogResult.OK Then
                    Dim destino As String = folderDialog.SelectedPath
                    ' The temporary folder name is timestamped to the second, and the ZIP later
                    ' takes the same name plus ".zip" beside it.
                    Dim carpetaTemp As String = Path.Combine(destino, "FACTURASCH_" & Now.ToString("yyyyMMdd_HHmmss"))
                    Directory.CreateDirectory(carpetaTemp)

                    For Each archivo In archivosParaDescargar
                        ' The attempt is counted before the download, so after every file intentos
                        ' equals exitosos plus the failures added in this loop.
                        intentos += 1
                        Try
                            Using cliente As New WebClient()
                                Dim rutaArchivo As String = Path.Combine(carpetaTemp, String.Format("{0}.pdf", archivo.Item1))
                                cliente.DownloadFile(archivo.Item2, rutaArchivo)
                            End Using
                            exitosos += 1
                        Catch ex As Exception
                            ' A failed file is recorded and the loop moves on to the next file, so
                            ' partial batches still get zipped.
                            errores.Add({archivo.Item1, "ERROR", ex.Message})
                            fallidos += 1
                        End Try

                        ' The bar advances whether or not the download succeeded.
                        ProgressBar1.Value += 1

                    Next

                    Try
                        Dim zipPath As String = carpetaTemp & ".zip"
                        ' Deletes any existing file first, because ZipFile.CreateFromDirectory
                        ' throws when the target file already exists.
                        If File.Exists(zipPath) Then File.Delete(zipPath)
                        ZipFile.CreateFromDirectory(carpetaTemp, zipPath)
                        ' The temporary folder is removed only after the ZIP is created; if
                        ' zipping throws, the downloaded PDFs remain in it.
                        Directory.Delete(carpetaTemp, True)

                        MessageBox.Show("PDFs descargados y comprimidos en:" &
                                        Environment.NewLine & zipPath,
                                        "Proceso finalizado", MessageBoxButtons.OK,
                                        MessageBoxIcon.Information)
                    Catch ex As Exception
                        MessageBox.Show("Error durante la descarga o compresión: " & ex.Message,
                                        "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                End If
            End If

        Catch ex As Exception
            ' Catches failures outside the per-file handlers, such as the database query or folder
            ' creation.
            errores.Add({"N/A", "ERROR", "Error inesperado: " & ex.Message})
            MessageBox.Show("Error inesperado: " &
                            ex.Message, "Error", MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
        Finally
            ' Mostrar errores si los hubo
            MostrarErrores(errores, intentos, fallidos, exitosos)
            ' Finally also runs after the early Return, so the bar is always hidden and reset when
            ' the method exits.
            Me.ProgressBar1.Visible = False
            Me.ProgressBar1.Value = 0
        End Try
    End Sub

    ''' <summary>
    ''' Fills the log form's grid with the error rows and the three totals, then shows it. The form
    ''' is reached through My.Forms, so it is reused across calls rather than created anew.
    ''' </summary>
    Private Sub MostrarErrores(errores As List(Of String()),
                           totalIntentos As Integer,
                           fallidos As Integer,
                           exitosos As Integer)
        With My.Forms.WarehouseDeliveryOrderListLog
            ' Earlier results are cleared; the columns are created only on first use and kept
            ' afterwards.
            .DataGridView1.Rows.Clear()

            ' Crear columnas si no existen
            If .DataGridView1.Columns.Count = 0 Then
                .DataGridView1.Columns.Add("factura", "Factura")
                .DataGridView1.Columns.Add("status", "Estado")
                .DataGridView1.Columns.Add("detalle", "Detalle")
            End If

            ' Agregar cada error como fila
            For Each errorItem In errores
                ' Only three-part entries (id, status, detail) are added, matching the three
                ' columns.
                If errorItem.Length = 3 Then
                    .DataGridView1.Rows.Add(errorItem)
                End If
            Next

            ' Llenar estadísticas
            .TotalTxt.Text = totalIntentos.ToString()    ' Total de intentos
            .ErrorTxt.Text = fallidos.ToString()         ' Fallidos
            .SuccesTxt.Text = exitosos.ToString()        ' Exitosos

            ' Mostrar el formulario
            .Show()
            ' Brings the form to the front when it was already open behind this one.
            .BringToFront()
        End With
    End Sub

    ''' <summary>
    ''' Tries the invariant culture with NumberStyles.Any first, then falls back to the current
    ''' culture; if neither parse succeeds, or the value is Nothing or DBNull, it returns def.
    ''' </summary>
    Private Function ToDecimalSafe(ByVal v As Object, Optional ByVal def As Decimal = 0D) As Decimal
        If v Is Nothing OrElse IsDBNull(v) Then Return def
        Dim d As Decimal
        If Decimal.TryParse(Convert.ToString(v, Globalization.CultureInfo.InvariantCulture), Globalization.NumberStyles.Any, _
                            Globalization.CultureInfo.InvariantCulture, d) Then Return d
        If Decimal.TryParse(v.ToString(), d) Then Return d
        Return def
    End Function

    ''' <summary>
    ''' Uses the default Integer.TryParse, so text such as "12.0" or a value outside the Integer
    ''' range returns def rather than throwing.
    ''' </summary>
    Private Function ToIntSafe(ByVal v As Object, Optional ByVal def As Integer = 0) As Integer
        If v Is Nothing OrElse IsDBNull(v) Then Return def
        Dim i As Integer
        If Integer.TryParse(v.ToString(), i) Then Return i
        Return def
    End Function

    ''' <summary>
    ''' Nothing and DBNull both become an empty string; other values are converted to text with
    ''' surrounding whitespace trimmed.
    ''' </summary>
    Private Function SafeStr(ByVal v As Object) As String
        If v Is Nothing OrElse IsDBNull(v) Then Return ""
        Return v.ToString().Trim()
    End Function

End Class
