Option Compare Text

Imports System.ComponentModel
Imports MySqlConnector

Public Class CatPendingOrders
    Private Sub CatPendingOrders_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.StatusCB.SelectedIndex = 0
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        _loadPendingOrders()
    End Sub

    Private Sub _loadPendingOrders()

        ' Clearing the columns and the data source first means an empty result leaves no rows from
        ' an earlier search on screen.
        Me.DataGridView1.Columns.Clear()
        Me.DataGridView1.DataSource = Nothing

        MDIParent1.MDIMessage_lbl.Text = "Ejecutando query..."

        Dim _ds As DataSet

        Dim _sqlcmd As New MySqlCommand

        Dim setStatusCB As String = Me.StatusCB.SelectedItem.Text

        ' The constant 1=1 clause lets the optional filter always start with AND.
        _sqlcmd.CommandText = "SELECT * FROM tblResults WHERE 1=1  "

        If setStatusCB <> "--Todos--" Then

            _sqlcmd.CommandText &= " AND (result = ?result)"
            ' The status is passed as a ?-prefixed MySqlConnector parameter instead of being
            ' joined into the SQL text.
            _sqlcmd.Parameters.AddWithValue("?result", setStatusCB)

        End If

        _ds = ModelMain._GetDataSet(_sqlcmd, "ds_productlist")

        Dim numberOfRows As Integer = _ds.Tables(0).Rows.Count

        If numberOfRows <= 0 Then

            Me.GroupBox2.Text = "Resultado: 0"
            MDIParent1.MDIMessage_lbl.Text = "..."
            MsgBox("Sin resultados en la busqueda", MsgBoxStyle.Critical, "Sin resultados")

        Else

            Me.GroupBox2.Text = "Resultado: " & numberOfRows & " registros"

            ' With auto-generation off, only the six columns defined below show up, even though
            ' SELECT * returns every column.
            Me.DataGridView1.AutoGenerateColumns = False

            ' Setting ColumnCount to 6 creates columns 0–5. Each DataPropertyName must match a
            ' tblResults column name for its cells to fill.
            Me.DataGridView1.ColumnCount = 6
            Me.DataGridView1.Columns(0).Name = "channel_name"
            Me.DataGridView1.Columns(0).HeaderText = "MKP"
            Me.DataGridView1.Columns(0).DataPropertyName = "channel_name"
            Me.DataGridView1.Columns(0).ReadOnly = True
            Me.DataGridView1.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells

            Me.DataGridView1.Columns(1).Name = "meli_oid"
            Me.DataGridView1.Columns(1).HeaderText = "OrdenCanal"
            Me.DataGridView1.Columns(1).DataPropertyName = "meli_oid"
            Me.DataGridView1.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            Me.DataGridView1.Columns(1).ReadOnly = True

            Me.DataGridView1.Columns(2).Name = "sale_order_id"
            Me.DataGridView1.Columns(2).HeaderText = "#SO_iD"
            Me.DataGridView1.Columns(2).DataPropertyName = "sale_order_id"
            Me.DataGridView1.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            Me.DataGridView1.Columns(2).ReadOnly = True

            Me.DataGridView1.Columns(3).Name = "product"
            Me.DataGridView1.Columns(3).HeaderText = "SellerSku"
            Me.DataGridView1.Columns(3).DataPropertyName = "product"
            Me.DataGridView1.Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            Me.DataGridView1.Columns(3).ReadOnly = True

            Me.DataGridView1.Columns(4).Name = "result"
            Me.DataGridView1.Columns(4).HeaderText = "Estatus"
            Me.DataGridView1.Columns(4).DataPropertyName = "result"
            Me.DataGridView1.Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            Me.DataGridView1.Columns(4).ReadOnly = True

            Me.DataGridView1.Columns(5).Name = "date_created"
            Me.DataGridView1.Columns(5).HeaderText = "Fecha"
            Me.DataGridView1.Columns(5).DataPropertyName = "date_created"
            Me.DataGridView1.Columns(5).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells

            ' Binding comes after the columns are configured, so rows fill the named columns
            ' instead of creating new ones.
            Me.DataGridView1.DataSource = _ds.Tables(0)

            MDIParent1.MDIMessage_lbl.Text = "..."

        End If

    End Sub

End Class
