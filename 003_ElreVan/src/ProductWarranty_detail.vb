' Shows the lines of one sale order for one product in a grid, lets the user tick the lines a
' warranty covers and lower their piece counts, then returns the ticked lines in the public
' productos_seleccinados table. The caller sets the public fields before the form loads. Load
' fills the grid through _ProductWarranty_Load and only then adds the result table's columns.
' Warranty type 3 lists the order line itself, while type 5 expands it into one row per kit
' component. CellValidating guards the editable qty column with IsValidValue and IsMinor, and
' Button1_Click copies ticked rows into the table and closes the form.
Option Compare Text
''' <summary>
''' Form owning DataGridProductWarranty; its public fields are inputs, and productos_seleccinados is
''' the output it fills before closing.
''' </summary>
Public Class ProductWarranty_detail
    ''' <summary>
    ''' Zero makes Load skip both the grid query and the creation of the result table's columns.
    ''' </summary>
    Public product_id As Integer
    Public sale_order_id As Integer
    ''' <summary>
    ''' Only 3 and 5 select a query; 5 also shows the kit columns and requires every returned row to
    ''' be a kit component.
    ''' </summary>
    Public warranty_type_id As Integer
    Public warranty_user_id As Integer
    ''' <summary>
    ''' Copied unchanged into every selected row, as is warranty_user_id.
    ''' </summary>
    Public warranty_comments As String
    ''' <summary>
    ''' Columns are created in Load, so rows can be added only after a load with a nonzero
    ''' product_id; each click of Button1 appends one row per ticked grid row.
    ''' </summary>
    Public productos_seleccinados As New DataTable
    Private Sub ProductWarranty_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If product_id <> 0 Then
            ' Runs before the columns below are added, so an early Exit Sub inside the loader
            ' still leaves the result table ready.
            _ProductWarranty_Load(product_id, sale_order_id, warranty_type_id)
            productos_seleccinados.Columns.Add("var_sale_order_origen_warranty_id")
            productos_seleccinados.Columns.Add("var_sale_order_detail_origen_warranty_id")
            productos_seleccinados.Columns.Add("var_quantity_detail")
            productos_seleccinados.Columns.Add("var_warranty_type_id")
            productos_seleccinados.Columns.Add("var_comments_warranty")
            productos_seleccinados.Columns.Add("var_user_warranty_id")
            productos_seleccinados.Columns.Add("var_kit_product_id")

        End If
    End Sub
    Private Sub _ProductWarranty_Load(ByVal product_id As Integer, ByVal sale_order_id As Integer, ByVal warranty_type_id As Integer)

        Dim sqlDt As DataTable
        Dim _MySqlCommand As New MySqlConnector.MySqlCommand
        Dim _MySqlCommand_kit As New MySqlConnector.MySqlCommand
        ' Clearing columns and data source lets the method rebuild the grid from scratch; rows are
        ' later added by hand, not bound.
        DataGridProductWarranty.Columns.Clear()
        DataGridProductWarranty.DataSource = Nothing

        ' Type 3 returns the order line as is: kit_product_id repeats product_id, qty equals the
        ' ordered quantity and qty_for_kit is 0.
        If warranty_type_id = 3 Then
            _MySqlCommand.CommandText = "SELECT
	                            a.sale_order_id,
	                            a.sale_order_detail_id,
	                            b.product_id,
	                            b.product_id AS kit_product_id,
	                            b.seller_sku,
	                            b.product_name,
	                            a.quantity AS qty_sod,
                                a.quantity as qty,
	                            0 AS qty_for_kit,
	                            ( SELECT sum( `pi_x5`.`quantity` ) FROM `merchantu`.`product_location` `pi_x5` WHERE `pi_x5`.`product_id` = b.`product_id` AND `pi_x5`.`location_id` = 1 ) AS qty_available_logysto,
                                b.is_kit
                            FROM
	                            sale_order_detail AS a
	                            LEFT JOIN product AS b ON a.product_id = b.product_id
                            WHERE  sale_order_id =" & sale_order_id & " and a.product_id =" & product_id
        ElseIf warranty_type_id = 5 Then
            ' Type 5 returns one row per product_kit entry of the ordered product, with the
            ' component's sku and name; qty is ordered quantity times component quantity, so 2
            ' kits needing 3 pieces each give qty 6. Stock still sums product_location at location
            ' 1 for the ordered product b, not the component.
            _MySqlCommand.CommandText = "SELECT
	                            a.sale_order_id,
	                            a.sale_order_detail_id,
	                            b.product_id,
	                            c.kit_product_id,
	                            d.seller_sku,
	                            d.product_name,
	                            a.quantity AS qty_sod,
	                            a.quantity * c.quantity AS qty,
	                            c.quantity AS qty_for_kit,
	                            ( SELECT sum( `pi_x5`.`quantity` ) FROM `merchantu`.`product_location` `pi_x5` WHERE `pi_x5`.`product_id` = b.`product_id` AND `pi_x5`.`location_id` = 1 ) AS qty_available_logysto,
                                b.is_kit
                            FROM
	                            sale_order_detail AS a
	                            LEFT JOIN product AS b ON a.product_id = b.product_id
	                            LEFT JOIN product_kit AS c ON b.product_id = c.product_id
	                            LEFT JOIN product AS d ON d.product_id = c.kit_product_id 
                            WHERE sale_order_id =" & sale_order_id & " and a.product_id =" & product_id
        End If
        ' A Nothing result skips the row loop below, leaving the grid with headers only.
        sqlDt = ModelMain._GetDataTable(_MySqlCommand)

        DataGridProductWarranty.AutoGenerateColumns = False
        ' Eleven text columns plus the checkbox inserted at index 0 give indexes 0 to 11, which
        ' the blocks below configure by position.
        DataGridProductWarranty.ColumnCount = 11


        Dim _DataGridViewCheckBoxColumn As New DataGridViewCheckBoxColumn()
        With _DataGridViewCheckBoxColumn
            .HeaderText = ""
            .Width = 25
            .Name = "chk"
        End With
        DataGridProductWarranty.Columns.Insert(0, _DataGridViewCheckBoxColumn)
        DataGridProductWarranty.Columns.Item(1).Name = "sale_order_id"
        DataGridProductWarranty.Columns.Item(1).HeaderText = "sale_order_id"
        DataGridProductWarranty.Columns.Item(1).DataPropertyName = "sale_order_id"
        DataGridProductWarranty.Columns.Item(1).ReadOnly = True
        DataGridProductWarranty.Columns.Item(1).Visible = False


        DataGridProductWarranty.Columns.Item(2).Name = "sale_order_detail_id"
        DataGridProductWarranty.Columns.Item(2).HeaderText = "sale_order_detail_id"
        DataGridProductWarranty.Columns.Item(2).DataPropertyName = "sale_order_detail_id"
        DataGridProductWarranty.Columns.Item(2).ReadOnly = True
        DataGridProductWarranty.Columns.Item(2).Visible = False

        ' Rows are never bound, so DataPropertyName has no effect here; lookups by Name use
        ' produc_id as written.
        DataGridProductWarranty.Columns.Item(3).Name = "produc_id"
        DataGridProductWarranty.Columns.Item(3).HeaderText = "produc_id"
        DataGridProductWarranty.Columns.Item(3).DataPropertyName = "produc_id"
        DataGridProductWarranty.Columns.Item(3).ReadOnly = True
        DataGridProductWarranty.Columns.Item(3).Visible = True

        DataGridProductWarranty.Columns.Item(4).Name = "kit_product_id"
        DataGridProductWarranty.Columns.Item(4).HeaderText = "kit_product_id"
        DataGridProductWarranty.Columns.Item(4).DataPropertyName = "kit_product_id"
        DataGridProductWarranty.Columns.Item(4).ReadOnly = True
        ' Component id, kit count and per-kit quantity are shown only for type 5.
        If warranty_type_id = 5 Then
            DataGridProductWarranty.Columns.Item(4).Visible = True
        Else
            DataGridProductWarranty.Columns.Item(4).Visible = False
        End If

        DataGridProductWarranty.Columns.Item(5).Name = "seller_sku"
        DataGridProductWarranty.Columns.Item(5).HeaderText = "sku"
        DataGridProductWarranty.Columns.Item(5).DataPropertyName = "seller_sku"
        DataGridProductWarranty.Columns.Item(5).ReadOnly = True
        DataGridProductWarranty.Columns.Item(5).Visible = True

        DataGridProductWarranty.Columns.Item(6).Name = "product_name"
        DataGridProductWarranty.Columns.Item(6).HeaderText = "producto"
        DataGridProductWarranty.Columns.Item(6).DataPropertyName = "product_name"
        DataGridProductWarranty.Columns.Item(6).ReadOnly = True
        DataGridProductWarranty.Columns.Item(6).Visible = True

        DataGridProductWarranty.Columns.Item(7).Name = "qty_sod"
        DataGridProductWarranty.Columns.Item(7).HeaderText = "Cantidad Kits"
        DataGridProductWarranty.Columns.Item(7).DataPropertyName = "qty_sod"
        DataGridProductWarranty.Columns.Item(7).ReadOnly = True
        If warranty_type_id = 5 Then
            DataGridProductWarranty.Columns.Item(7).Visible = True
        Else
            DataGridProductWarranty.Columns.Item(7).Visible = False
        End If

        DataGridProductWarranty.Columns.Item(8).Name = "qty"
        DataGridProductWarranty.Columns.Item(8).HeaderText = "Cantidad Piezas"
        DataGridProductWarranty.Columns.Item(8).DataPropertyName = "qty"
        ' qty is the only editable column; CellValidating limits what may be typed into it.
        DataGridProductWarranty.Columns.Item(8).ReadOnly = False
        DataGridProductWarranty.Columns.Item(8).Visible = True

        DataGridProductWarranty.Columns.Item(9).Name = "qty_for_kit"
        DataGridProductWarranty.Columns.Item(9).HeaderText = "Cantida Requerida para Kit"
        DataGridProductWarranty.Columns.Item(9).DataPropertyName = "qty_for_kit"
        DataGridProductWarranty.Columns.Item(9).ReadOnly = True

        If warranty_type_id = 5 Then
            DataGridProductWarranty.Columns.Item(9).Visible = True
        Else
            DataGridProductWarranty.Columns.Item(9).Visible = False
        End If

        DataGridProductWarranty.Columns.Item(10).Name = "qty_available_logysto"
        DataGridProductWarranty.Columns.Item(10).HeaderText = "inv_Logysto"
        DataGridProductWarranty.Columns.Item(10).DataPropertyName = "qty_available_logysto"
        DataGridProductWarranty.Columns.Item(10).ReadOnly = True
        DataGridProductWarranty.Columns.Item(10).Visible = True

        DataGridProductWarranty.Columns.Item(11).Name = "is_kit"
        DataGridProductWarranty.Columns.Item(11).HeaderText = "is_kit"
        DataGridProductWarranty.Columns.Item(11).DataPropertyName = "is_kit"
        DataGridProductWarranty.Columns.Item(11).ReadOnly = True
        DataGridProductWarranty.Columns.Item(11).Visible = False

        Dim i
        If sqlDt IsNot Nothing Then
            i = sqlDt.Rows.Count
            ' An empty result aborts with a message and leaves the grid with headers only.
            If i <= 0 Then
                MsgBox("Sin resultados en la busqueda, el producto no se encuentra la tabla de Kits", MsgBoxStyle.Critical, "Sin resultados")
                Exit Sub
            End If

            lbl_sale_order_id_valor.Text = sale_order_id


            For Each row As DataRow In sqlDt.Rows
                Dim DT_2 As String()
                ' A NULL flag counts as 0, which type 5 rejects.
                Dim is_kit As Integer = If(IsDBNull(row.Item("is_kit")), 0, row.Item("is_kit"))

                If warranty_type_id = 5 Then
                    ' The first row that is not flagged as a kit, or whose LEFT JOIN found no
                    ' product_kit match, stops the load with a message.
                    If is_kit <> "1" Then


                        MsgBox("Sin resultados en la busqueda, el producto no tiene la bandera de Kit", MsgBoxStyle.Critical, "Sin resultados")
                        Exit Sub
                    End If
                    If IsDBNull(row.Item("kit_product_id")) Then
                        MsgBox("Sin resultados en la busqueda, el producto no se encuentra la tabla de Kits", MsgBoxStyle.Critical, "Sin resultados")
                        Exit Sub
                    End If
                End If

                ' NULL numbers become 0, so a product with no stock at location 1 shows 0 instead
                ' of an empty cell.
                Dim qty_sod As Integer = If(IsDBNull(row.Item("qty_sod")), 0, row.Item("qty_sod"))
                Dim qty As Integer = If(IsDBNull(row.Item("qty")), 0, row.Item("qty"))
                Dim qty_for_kit As Integer = If(IsDBNull(row.Item("qty_for_kit")), 0, row.Item("qty_for_kit"))
                Dim qty_available_logysto As Integer = If(IsDBNull(row.Item("qty_available_logysto")), 0, row.Item("qty_available_logysto"))

                ' Values follow grid column order from the unticked checkbox to
                ' qty_available_logysto; being a String array, every value is stored as text,
                ' which CBool and Integer.Parse later read back.
                DT_2 = {False, row.Item("sale_order_id"), row.Item("sale_order_detail_id"), row.Item("product_id"), row.Item("kit_product_id"), row.Item("seller_sku"), row.Item("product_name"), qty_sod, qty, qty_for_kit, qty_available_logysto}
                DataGridProductWarranty.Rows.Add(DT_2)

            Next

        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click 'aplicados
        ' Reads qty as currently shown, so any lowered quantity accepted by CellValidating is what
        ' gets saved.
        For a = 0 To DataGridProductWarranty.Rows.Count - 1
            ' Untouched rows hold the False entered when the row was added, so only ticked rows
            ' pass.
            If CBool(DataGridProductWarranty.Rows(a).Cells("chk").Value) = True Then
                Dim fila As DataRow

                fila = productos_seleccinados.NewRow()
                fila.Item("var_sale_order_origen_warranty_id") = DataGridProductWarranty.Rows(a).Cells("sale_order_id").Value
                fila.Item("var_sale_order_detail_origen_warranty_id") = DataGridProductWarranty.Rows(a).Cells("sale_order_detail_id").Value
                fila.Item("var_quantity_detail") = DataGridProductWarranty.Rows(a).Cells("qty").Value
                fila.Item("var_warranty_type_id") = warranty_type_id
                fila.Item("var_comments_warranty") = warranty_comments
                fila.Item("var_user_warranty_id") = warranty_user_id
                fila.Item("var_kit_product_id") = DataGridProductWarranty.Rows(a).Cells("kit_product_id").Value
                productos_seleccinados.Rows.Add(fila)
            End If
        Next


            ' With nothing ticked the form stays open; otherwise it closes with the ticked lines
            ' left in productos_seleccinados.
            If productos_seleccinados.Rows.Count = 0 Then
                MsgBox("Debe de selecionar por lo menos una registro para crear la garantia.", MsgBoxStyle.Critical, "Sin resultados")
                Exit Sub
            Else

                Me.Close()

            End If

    End Sub

    Private Sub DataGridProductWarranty_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DataGridProductWarranty.CellValidating
        ' Option Compare Text makes this name test case-insensitive; edits in other columns are
        ' not checked.
        If DataGridProductWarranty.Columns(e.ColumnIndex).Name = "qty" Then
            Dim valor As String = e.FormattedValue.ToString()

            ' Verificar si el valor es válido
            If Not IsValidValue(valor) Then
                ' Si el valor no es válido, proporcionar retroalimentación al usuario
                DataGridProductWarranty.Rows(e.RowIndex).ErrorText = "El valor no es válido"
                ' Cancelar la edición
                e.Cancel = True
            Else

                ' Value still holds the committed quantity, so the new entry must not exceed it:
                ' with 6 stored, 4 passes and 7 is refused. Each accepted edit lowers the cap for
                ' the next one.
                Dim valor_minimo As String = DataGridProductWarranty.Rows(e.RowIndex).Cells("qty").Value
                If Not IsMinor(valor_minimo, valor) Then
                    DataGridProductWarranty.Rows(e.RowIndex).ErrorText = "El valor tiene que ser menor o igual"
                    ' Cancelar la edición
                    e.Cancel = True
                Else
                    ' Si el valor es válido, limpiar cualquier mensaje de error
                    DataGridProductWarranty.Rows(e.RowIndex).ErrorText = String.Empty
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' FormattedValue arrives as text, so blank text or a decimal such as 2.5 also fails.
    ''' </summary>
    Function IsValidValue(value As String) As Boolean
        ' Verificar si el valor es válido según tus requisitos
        ' Por ejemplo, aquí verificamos si el valor es un número entero
        Dim intValue As Integer
        ' Accepts only a whole number greater than zero.
        Return Integer.TryParse(value, intValue) AndAlso intValue > 0
    End Function

    ''' <summary>
    ''' True when value2 is at most value1; a parse failure on either, including a missing cell
    ''' value, returns False so the edit is refused.
    ''' </summary>
    Function IsMinor(value1 As String, value2 As String) As Boolean
        Try
            If Integer.Parse(value2) <= Integer.Parse(value1) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Paints qty cyan to mark the only editable column; any exception is swallowed so painting
    ''' never interrupts the grid.
    ''' </summary>
    Private Sub DataGridProductWarranty_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DataGridProductWarranty.CellFormatting
        Try
            If DataGridProductWarranty.Columns(e.ColumnIndex).Name = "qty" Then
                e.CellStyle.BackColor = Color.Cyan
            End If

        Catch ex As Exception

        End Try
    End Sub


End Class
