' Shows the billing documents recorded for one sale order in a read-only grid, and opens a
' document's PDF or XML link when the user double-clicks it. The opening code sets sale_order_id
' before the form loads. Load then calls _CargaDocumentosBSale, which runs a parameterized query
' through ModelMain._GetDataSet, defines 18 columns by hand and binds the first result table to
' them. The double-click handler finds its link columns by position, 16 and 17, so those indexes
' must stay in step with the column layout. Option Compare Text makes the string comparisons in
' this file case-insensitive.
Option Compare Text
Imports MySqlConnector
Public Class BitacoraVentas_ListaDocumentos
    ''' <summary>
    ''' The caller must set this before the form loads, because Load reads it only once; if it is
    ''' left empty, no query runs and the grid stays as designed.
    ''' </summary>
    Public sale_order_id As String = ""
    Private Sub BitacoraVentas_Documentos_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If sale_order_id <> "" Then
            lblSale_order_id.Text = "#SO_iD:" & sale_order_id
            _CargaDocumentosBSale(sale_order_id)
        End If
    End Sub

    ''' <summary>
    ''' The parameter has no type, so it is an Object and goes straight to AddWithValue, which
    ''' infers the SQL type from its runtime value. The grid is cleared first so that a repeated
    ''' call does not leave the old binding or stacked columns behind.
    ''' </summary>
    Public Sub _CargaDocumentosBSale(sale_order_id)
        Dim mSql As String
        Dim dtsF As DataSet
        Dim iRecords As Integer
        Dim Command As New MySqlCommand
        dgvFacturas.Columns.Clear()
        dgvFacturas.DataSource = Nothing
        ' Both joins share one ON clause that filters on the sale order and links the user and
        ' document type. A request row with no matching user or doc type is therefore left out.
        ' The aliases here must equal the DataPropertyName values set below, or those columns stay
        ' blank.
        mSql = " select    a.sale_order_id,
                               b.doc_type_name as tipo_documento,
                               a.folio,
                               a.plataforma,
                               a.reference_order_number,
                               a.id_bsale as Id_Bsale,
                               a.client_name as nombre_cliente,
                               a.client_address as direccion,
                               a.client_city as ciudad,
                               a.subtotal_amount as subtotal,
                               a.tax as Iva_19,
                               a.total_amount as total,
                               c.user_fullname as user_timbrar,
                               a.date_created as Fecha_timbrado,
                               a.status as estatus,
                               a.pdf_url as Url_PDF, 
                               a.xml_url as URL_Xmlx
                    from Bsale_request as a
                        inner join Bsale_doc_type as b
                            inner join user as c
                             on (a.sale_order_id = @sale_order_id
                                and a.user_id = c.user_id
                                    and b.doc_type_id = a.document_type_id);"

        Command.CommandText = mSql
        ' The id is passed as a named parameter rather than concatenated into the SQL text.
        Command.Parameters.AddWithValue("@sale_order_id", sale_order_id)
        dtsF = ModelMain._GetDataSet(Command, "ds_facturas")
        ' Only the first table of the returned DataSet is counted and later bound.
        iRecords = dtsF.Tables(0).Rows.Count
        ' With no rows, only a message is shown; the grid is already empty from the clearing
        ' above, and lblTotalRegistros keeps whatever text it had before.
        If iRecords <= 0 Then
            MsgBox("Sin resultados en la Búsqueda")
        Else
            lblTotalRegistros.Text = "Total de Registros: " & iRecords
            ' Turning auto-generation off keeps the DataTable from adding its own columns.
            ' ColumnCount = 18 then creates text columns with indexes 0 to 17, and each one maps
            ' to a query alias through DataPropertyName.
            dgvFacturas.AutoGenerateColumns = False
            dgvFacturas.ColumnCount = 18
            dgvFacturas.Columns(0).Name = "sale_order_id"
            dgvFacturas.Columns(0).HeaderText = "#SO_ID"
            dgvFacturas.Columns(0).DataPropertyName = "sale_order_id"
            dgvFacturas.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            dgvFacturas.Columns(0).ReadOnly = True

            dgvFacturas.Columns(1).Name = "tipo_documento"
            dgvFacturas.Columns(1).HeaderText = "Tipo Documentos"
            dgvFacturas.Columns(1).DataPropertyName = "tipo_documento"
            dgvFacturas.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            dgvFacturas.Columns(1).ReadOnly = True

            dgvFacturas.Columns(2).Name = "folio"
            dgvFacturas.Columns(2).HeaderText = "Folio"
            dgvFacturas.Columns(2).DataPropertyName = "folio"
            dgvFacturas.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            dgvFacturas.Columns(2).ReadOnly = True

            dgvFacturas.Columns(3).Name = "plataforma"
            dgvFacturas.Columns(3).HeaderText = "Plataforma"
            dgvFacturas.Columns(3).DataPropertyName = "plataforma"
            dgvFacturas.Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            dgvFacturas.Columns(3).ReadOnly = True

            dgvFacturas.Columns(4).Name = "reference_order_number"
            dgvFacturas.Columns(4).HeaderText = "order_number_marketPlace"
            dgvFacturas.Columns(4).DataPropertyName = "reference_order_number"
            dgvFacturas.Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            dgvFacturas.Columns(4).ReadOnly = True

            dgvFacturas.Columns(5).Name = "Id_Bsale"
            dgvFacturas.Columns(5).HeaderText = "Id_Bsale"
            dgvFacturas.Columns(5).DataPropertyName = "Id_Bsale"
            dgvFacturas.Columns(5).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            dgvFacturas.Columns(5).ReadOnly = True

            dgvFacturas.Columns(6).Name = "nombre_cliente"
            dgvFacturas.Columns(6).HeaderText = "Cliente"
            dgvFacturas.Columns(6).DataPropertyName = "nombre_cliente"
            dgvFacturas.Columns(6).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            dgvFacturas.Columns(6).ReadOnly = True

            dgvFacturas.Columns(7).Name = "direccion"
            dgvFacturas.Columns(7).HeaderText = "direccion"
            dgvFacturas.Columns(7).DataPropertyName = "direccion"
            dgvFacturas.Columns(7).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            dgvFacturas.Columns(7).ReadOnly = True

            dgvFacturas.Columns(8).Name = "ciudad"
            dgvFacturas.Columns(8).HeaderText = "Ciudad"
            dgvFacturas.Columns(8).DataPropertyName = "ciudad"
            dgvFacturas.Columns(8).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            dgvFacturas.Columns(8).ReadOnly = True

            dgvFacturas.Columns(9).Name = "subtotal"
            dgvFacturas.Columns(9).HeaderText = "subtotal"
            dgvFacturas.Columns(9).DataPropertyName = "subtotal"
            dgvFacturas.Columns(9).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            dgvFacturas.Columns(9).ReadOnly = True

            dgvFacturas.Columns(10).Name = "Iva_19"
            dgvFacturas.Columns(10).HeaderText = "Iva 19"
            dgvFacturas.Columns(10).DataPropertyName = "Iva_19"
            dgvFacturas.Columns(10).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            dgvFacturas.Columns(10).ReadOnly = True

            dgvFacturas.Columns(11).Name = "total"
            dgvFacturas.Columns(11).HeaderText = "Total"
            dgvFacturas.Columns(11).DataPropertyName = "total"
            dgvFacturas.Columns(11).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            dgvFacturas.Columns(11).ReadOnly = True

            ' Binds the same tipo_documento alias as column 1, so the document type appears twice,
            ' here under the shorter header "Tipo".
            dgvFacturas.Columns(12).Name = "tipo_documento"
            dgvFacturas.Columns(12).HeaderText = "Tipo"
            dgvFacturas.Columns(12).DataPropertyName = "tipo_documento"
            dgvFacturas.Columns(12).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            dgvFacturas.Columns(12).ReadOnly = True

            dgvFacturas.Columns(13).Name = "user_timbrar"
            dgvFacturas.Columns(13).HeaderText = "Usuario"
            dgvFacturas.Columns(13).DataPropertyName = "user_timbrar"
            dgvFacturas.Columns(13).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            dgvFacturas.Columns(13).ReadOnly = True

            dgvFacturas.Columns(14).Name = "Fecha_timbrado"
            dgvFacturas.Columns(14).HeaderText = "Fecha Timbrado"
            dgvFacturas.Columns(14).DataPropertyName = "Fecha_timbrado"
            dgvFacturas.Columns(14).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            dgvFacturas.Columns(14).ReadOnly = True

            dgvFacturas.Columns(15).Name = "estatus"
            dgvFacturas.Columns(15).HeaderText = "Estatus"
            dgvFacturas.Columns(15).DataPropertyName = "estatus"
            dgvFacturas.Columns(15).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            dgvFacturas.Columns(15).ReadOnly = True

            ' The fixed width of 50 is set before DisplayedCells autosizing, which then decides
            ' the width. Moving this column or the next one means updating the indexes 16 and 17
            ' in the double-click handler.
            dgvFacturas.Columns(16).Name = "Url_PDF"
            dgvFacturas.Columns(16).HeaderText = "PDF"
            dgvFacturas.Columns(16).DataPropertyName = "Url_PDF"
            dgvFacturas.Columns(16).ReadOnly = True
            dgvFacturas.Columns(16).Width = 50
            dgvFacturas.Columns(16).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells

            dgvFacturas.Columns(17).Name = "URL_Xmlx"
            dgvFacturas.Columns(17).HeaderText = "XML"
            dgvFacturas.Columns(17).DataPropertyName = "URL_Xmlx"
            dgvFacturas.Columns(17).ReadOnly = True
            dgvFacturas.Columns(17).Width = 50
            dgvFacturas.Columns(17).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells

            ' Binding happens last, after every column has its DataPropertyName, so the values
            ' land in the columns defined above.
            dgvFacturas.DataSource = dtsF.Tables(0)
        End If
    End Sub

    ''' <summary>
    ''' The column is matched by position, but the link is read by column name from CurrentRow
    ''' rather than from e.RowIndex.
    ''' </summary>
    Private Sub dgvFacturas_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvFacturas.CellDoubleClick
        ' Untyped, so it holds the cell's raw Value object and passes it on unchanged.
        Dim URL
        If e.ColumnIndex = 16 Then
            URL = dgvFacturas.CurrentRow.Cells("Url_PDF").Value
            ' clsRutas.Abre hands the link to the desktop, which opens it in the associated
            ' program without waiting for it.
            clsRutas.Abre(URL)
        ElseIf e.ColumnIndex = 17 Then
            URL = dgvFacturas.CurrentRow.Cells("URL_Xmlx").Value
            clsRutas.Abre(URL)
        End If

    End Sub

    ''' <summary>
    ''' Any exception raised while reading the Invoice_id cell of the current row is caught and
    ''' shown in a critical message box instead of propagating to the caller.
    ''' </summary>
    Public Function ObtieneDocumentos(Tipo)
        Try
            Dim Documento = dgvFacturas.CurrentRow.Cells("Invoice_id").Value
        Catch ex As Exception
            MsgBox("No se pudo obtener el documento:  " & ex.Message, MsgBoxStyle.Critical, "Error")
        End Try
    End Function

End Class
