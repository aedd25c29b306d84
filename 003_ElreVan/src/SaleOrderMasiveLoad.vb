' Bulk-loads sale orders from an Excel sheet: the user picks a channel and sale type, attaches a
' workbook, reviews its rows in a read-only grid, then saves one order header plus one detail line
' per grid row. On load, the form fills the two combo boxes from the channel and sale_order_type
' tables and builds the grid's fourteen columns from _colsExcel. The same names select the sheet
' columns to copy and the cells read back when saving. The sheet goes into _dtOrdenes and is
' copied into the grid as strings, so saving reads grid cells, not the DataTable. For each row the
' product is found by SKU before anything is written, and the header totals come from price,
' quantity and product cost.
Imports Telerik.WinControls.UI
Imports MySqlConnector
Public Class SaleOrderMasiveLoad

    ''' <summary>
    ''' Full path of the chosen workbook, set only by BtnExcel_Click and read by CargarExcel.
    ''' </summary>
    Private _excelFile As String = String.Empty
    ''' <summary>
    ''' Sheet contents from the last successful read; stays Nothing until then, which MostrarEnGrid
    ''' treats the same as an empty sheet.
    ''' </summary>
    Private _dtOrdenes As DataTable

    ' Columnas esperadas en el Excel
    Private ReadOnly _colsExcel() As String = {
        "no_orden_plataforma",
        "destinatario",
        "direccion1",
        "direccion2",
        "colonia",
        "ciudad",
        "estado",
        "cp",
        "telefono",
        "costo_envio",
        "sku",
        "cantidad",
        "precio_con_iva",
        "comentarios"
    }

    ''' <summary>
    ''' Combos are bound and grid columns created here, before any file can be attached, because
    ''' MostrarEnGrid adds rows by position into these columns.
    ''' </summary>
    Private Sub SaleOrderMasiveLoad_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CargarChannel()
        CargarTipoVenta()
        ConfigurarGrid()
    End Sub

    '-------------------------------------------------------------------------
    ' Llena el DropDownList de channels
    '-------------------------------------------------------------------------
    Private Sub CargarChannel()
        Dim cmd As New MySqlCommand()
        cmd.CommandText = "SELECT channel_id, channel_name FROM channel ORDER BY 2"
        Dim ds = ModelMain._GetDataSet(cmd, "ds_channel")
        With CBChannel
            .DataSource = ds.Tables(0)
            .DisplayMember = "channel_name"
            .ValueMember = "channel_id"
            ' Preselects the first channel by name, since ORDER BY 2 sorts on the name column, so
            ' saving has a value even if the user never opens the list.
            .SelectedIndex = 0
        End With
    End Sub

    '-------------------------------------------------------------------------
    ' Llena el DropDownList de tipos de venta
    '-------------------------------------------------------------------------
    Private Sub CargarTipoVenta()
        Dim cmd As New MySqlCommand()
        cmd.CommandText = "SELECT sale_order_type_id, order_sale_name FROM sale_order_type ORDER BY 2"
        Dim ds = ModelMain._GetDataSet(cmd, "ds_sale_order_type")
        With CBSaleOrderType
            .DataSource = ds.Tables(0)
            .DisplayMember = "order_sale_name"
            .ValueMember = "sale_order_type_id"
            .SelectedIndex = 0
        End With
    End Sub

    '-------------------------------------------------------------------------
    ' Configura las columnas del DataGridView
    '-------------------------------------------------------------------------
    Private Sub ConfigurarGrid()
        OrdenesDGV.AutoGenerateColumns = False
        ' Must equal the length of _colsExcel and headers, because the loop below indexes
        ' Columns(i), _colsExcel(i) and headers(i) with the same i.
        OrdenesDGV.ColumnCount = 14
        Dim headers() As String = {
            "No. Orden Plataforma", "Destinatario", "Dirección 1", "Dirección 2",
            "Colonia", "Ciudad", "Estado", "CP", "Teléfono", "Costo Envío",
            "SKU", "Cantidad", "Precio c/IVA", "Comentarios"
        }
        For i As Integer = 0 To _colsExcel.Length - 1
            ' Column names match the expected sheet column names, which is what lets ObtenerCelda
            ' look cells up by those names when saving.
            OrdenesDGV.Columns(i).Name = _colsExcel(i)
            OrdenesDGV.Columns(i).HeaderText = headers(i)
            OrdenesDGV.Columns(i).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            OrdenesDGV.Columns(i).ReadOnly = True
        Next
    End Sub

    '-------------------------------------------------------------------------
    ' Botón "Adjuntar Excel": abre dialogo, lee y muestra datos
    '-------------------------------------------------------------------------
    Private Sub BtnExcel_Click(sender As Object, e As EventArgs) Handles BtnExcel.Click
        Dim ofd As New OpenFileDialog()
        ofd.Filter = "Excel Files|*.xlsx;*.xls"
        ofd.Title = "Seleccione el archivo Excel de órdenes"
        ' On cancel nothing changes: the previous file, label and grid rows are kept.
        If ofd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            _excelFile = ofd.FileName
            LblExcelFile.Text = IO.Path.GetFileName(_excelFile)
            CargarExcel()
        End If
    End Sub

    Private Sub CargarExcel()
        Try
            Dim lector As New MerchantBLLWPF.Modelos.clsImportaExcel()
            ' The returned value is used as the sheet count; when it is 1 or less, sheet 1 is read
            ' without asking.
            Dim hojas As Byte = lector.VerificaExcel(_excelFile)
            Dim hojaSeleccionada As Byte = 1

            If hojas > 1 Then
                Dim input = InputBox("Este archivo tiene más de una hoja. Escriba el número de hoja a importar:",
                                     "Varias hojas", "1")
                ' Input that does not parse as a Byte, such as "dos" or "300", falls back to sheet
                ' 1; any value from 0 to 255 is passed to ExcelADatatable as typed.
                If Not Byte.TryParse(input, hojaSeleccionada) Then hojaSeleccionada = 1
            End If

            _dtOrdenes = lector.ExcelADatatable(_excelFile, hojaSeleccionada)
            MostrarEnGrid()

        Catch ex As Exception
            ' If the read throws before the assignment above, _dtOrdenes and the grid keep the
            ' previous file's rows.
            MessageBox.Show("Error al leer el Excel: " & ex.Message, "Error",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub MostrarEnGrid()
        ' Clearing first makes a second file replace the shown rows instead of adding to them.
        OrdenesDGV.Rows.Clear()
        If _dtOrdenes Is Nothing OrElse _dtOrdenes.Rows.Count = 0 Then
            LblTotal.Text = "Registros: 0"
            Return
        End If

        For Each dr As DataRow In _dtOrdenes.Rows
            ' Fourteen slots, indexes 0 to 13, one per grid column in _colsExcel order.
            Dim rowData(13) As Object
            For i As Integer = 0 To _colsExcel.Length - 1
                ' Sheet columns are matched by name, not position; an expected column missing from
                ' the sheet fills that grid column with empty strings, and extra sheet columns are
                ' ignored.
                If _dtOrdenes.Columns.Contains(_colsExcel(i)) Then
                    rowData(i) = dr(_colsExcel(i)).ToString()
                Else
                    rowData(i) = String.Empty
                End If
            Next
            OrdenesDGV.Rows.Add(rowData)
        Next

        ' The count is taken from the grid, so it equals the number of rows the save loop will
        ' process.
        LblTotal.Text = "Registros cargados: " & OrdenesDGV.Rows.Count.ToString()
    End Sub

    '-------------------------------------------------------------------------
    ' Botón "Guardar Órdenes": crea SO y detalles por cada fila del grid
    '-------------------------------------------------------------------------
    Private Sub BtnGuardar_Click(sender As Object, e As EventArgs) Handles BtnGuardar.Click
        If OrdenesDGV.Rows.Count = 0 Then
            MessageBox.Show("No hay órdenes para guardar. Cargue primero un archivo Excel.",
                            "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        If MessageBox.Show("¿Desea guardar las " & OrdenesDGV.Rows.Count.ToString() & " órdenes mostradas?",
                           "Confirmar guardado", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
            Return
        End If

        ' Both ids are read once, so every row in this save gets the same channel and sale type.
        Dim channelId As String = CBChannel.SelectedValue.ToString()
        Dim saleOrderTypeId As String = CBSaleOrderType.SelectedValue.ToString()

        Dim exitos As Integer = 0
        Dim errores As Integer = 0
        Dim erroresDetalle As New Text.StringBuilder()
        Dim creadas As New Text.StringBuilder()

        ' Stays disabled until the loop and its summary counts are done.
        BtnGuardar.Enabled = False
        LblTotal.Text = "Procesando..."

        ' Each row gets its own Try, so one failing row does not stop the others. If the detail
        ' call throws, the header created just before it is deleted, and the row is counted as an
        ' error.
        For Each row As DataGridViewRow In OrdenesDGV.Rows
            ' Declared inside the loop, so it restarts as Nothing for each row; it is set only
            ' when the header call returns, so a missing SKU or a failing header call leaves
            ' nothing to delete.
            Dim soId As String = Nothing
            Try
                Dim noOrdenPlataforma As String = ObtenerCelda(row, "no_orden_plataforma")
                Dim skuFila As String = ObtenerCelda(row, "sku")

                ' Busca el producto y su costo por SKU en la base de datos
                Dim cmdProd As New MySqlCommand()
                ' A row matches on either seller_sku or reference; if several products match,
                ' LIMIT 1 takes just one of them.
                cmdProd.CommandText = "SELECT product_id, cost FROM product WHERE seller_sku = @sku OR reference = @sku LIMIT 1"
                cmdProd.Parameters.AddWithValue("@sku", skuFila)
                Dim dtProd As DataTable = ModelMain._GetDataTable(cmdProd)

                ' When no product matches, the row counts as an error before any order is saved.
                Dim idProductoDetalle As String = "0"
                Dim costoProducto As Double = 0
                If Not dtProd Is Nothing AndAlso dtProd.Rows.Count > 0 Then
                    idProductoDetalle = dtProd.Rows(0)("product_id").ToString()
                    ' A cost that does not parse leaves costoProducto at 0, which makes both
                    ' cost-without-IVA values 0 as well.
                    Double.TryParse(dtProd.Rows(0)("cost").ToString(), costoProducto)
                Else
                    Throw New Exception("No existe un producto con el SKU " & skuFila)
                End If

                Dim precioConIva As Double = 0
                Double.TryParse(ObtenerCelda(row, "precio_con_iva"), precioConIva)
                ' For example, a price of 116 gives 116 / 1.16 = 100; a zero, negative or
                ' unparseable price gives 0.
                Dim precioSinIva As Double = If(precioConIva > 0, precioConIva / 1.16, 0)
                Dim cantidad As Integer = 1
                ' A blank or non-integer quantity becomes 1; zero and negative integers are kept
                ' as given.
                If Not Integer.TryParse(ObtenerCelda(row, "cantidad"), cantidad) Then cantidad = 1
                Dim costoEnvio As Double = 0
                Double.TryParse(ObtenerCelda(row, "costo_envio"), costoEnvio)

                ' Example: price 116, quantity 3 and cost 58 give totalConIva 348, totalSinIva
                ' 300, costoConIva 174 and costoSinIva 150.
                Dim totalConIva As Double = precioConIva * cantidad
                Dim totalSinIva As Double = precioSinIva * cantidad
                Dim costoConIva As Double = costoProducto * cantidad
                Dim costoSinIva As Double = If(costoProducto > 0, costoProducto / 1.16 * cantidad, 0)

                ' Crea el encabezado de la orden de venta
                soId = ModelSales._addSaleOrderHeader(
                    0,
                    saleOrderTypeId,
                    1, 1, 1,
                    totalConIva, totalSinIva, costoConIva, costoSinIva,
                    ObtenerCelda(row, "destinatario"),
                    ObtenerCelda(row, "direccion1"),
                    ObtenerCelda(row, "direccion2"),
                    ObtenerCelda(row, "ciudad"),
                    ObtenerCelda(row, "cp"),
                    ObtenerCelda(row, "telefono"),
                    costoEnvio,
                    ObtenerCelda(row, "comentarios"),
                    noOrdenPlataforma,
                    11,
                    channelId,
                    noOrdenPlataforma,
                    "MX",
                    ObtenerCelda(row, "estado"),
                    ObtenerCelda(row, "colonia")
                )

                ' Crea el detalle de la orden con el producto real y su costo
                Dim costoSinIvaUnitario As Double = If(costoProducto > 0, costoProducto / 1.16, 0)

                ' The detail receives unit values (price, price without IVA, cost, cost without
                ' IVA) and the quantity, while the header above received the totals already
                ' multiplied by quantity.
                ModelSales._addSaleOrderDetail(
                    soId,
                    idProductoDetalle,
                    cantidad,
                    precioConIva,
                    precioSinIva,
                    costoProducto,
                    costoSinIvaUnitario,
                    1,
                    ""
                )

                ' Reached only when both the header and the detail calls returned without
                ' throwing.
                creadas.AppendLine("SO #" & soId & " - Ref: " & noOrdenPlataforma)
                exitos += 1

            Catch ex As Exception
                ' Only the header row is deleted, by its returned id; the error is still counted
                ' and listed below.
                If soId IsNot Nothing Then
                    Dim cmdBorra As New MySqlCommand("DELETE FROM sale_order_header WHERE sale_order_id = @sale_order_id")
                    cmdBorra.Parameters.AddWithValue("@sale_order_id", soId)
                    ModelMain._InsertUpdateData(cmdBorra)
                End If
                errores += 1
                ' The row number is row.Index + 1, so the first grid row is reported as 1.
                erroresDetalle.AppendLine("Fila " & (row.Index + 1).ToString() & ": " & ex.Message)
            End Try
        Next

        BtnGuardar.Enabled = True
        ' Restores the label that was replaced by "Procesando..." while the rows were saved.
        LblTotal.Text = "Registros cargados: " & OrdenesDGV.Rows.Count.ToString()

        Dim mensaje As String = "Proceso completado." & Environment.NewLine &
                                "Órdenes creadas: " & exitos.ToString() & Environment.NewLine &
                                "Errores: " & errores.ToString()

        ' Each list is appended only when it has entries, so a run with no errors shows just the
        ' counts and created orders.
        If errores > 0 Then
            mensaje &= Environment.NewLine & Environment.NewLine &
                       "Detalle de errores:" & Environment.NewLine &
                       erroresDetalle.ToString()
        End If

        If exitos > 0 Then
            mensaje &= Environment.NewLine & Environment.NewLine &
                       "Órdenes generadas:" & Environment.NewLine &
                       creadas.ToString()
        End If

        ' The icon is a warning when at least one row failed, even if others were created.
        MessageBox.Show(mensaje, "Resultado de carga masiva",
                        MessageBoxButtons.OK,
                        If(errores > 0, MessageBoxIcon.Warning, MessageBoxIcon.Information))
    End Sub

    '-------------------------------------------------------------------------
    ' Devuelve el valor de texto de una celda por nombre de columna
    '-------------------------------------------------------------------------
    Private Function ObtenerCelda(row As DataGridViewRow, colName As String) As String
        ' Looks up the cell by the column Name set in ConfigurarGrid; an empty cell returns an
        ' empty string, and other values are trimmed before use.
        Dim cell As DataGridViewCell = row.Cells(colName)
        If cell IsNot Nothing AndAlso cell.Value IsNot Nothing Then
            Return cell.Value.ToString().Trim()
        End If
        Return String.Empty
    End Function

End Class
