''' <summary>
''' Runs a cancellable import of a Walmart fulfillment Excel workbook. The load button asks for a
''' file and then awaits WalmartFulfillmentLoader, while a Progress callback updates the bar and
''' label. The shared _cts field exists only while a load runs. The cancel button signals it, and
''' the loader's OperationCanceledException is reported as a cancellation rather than an error.
''' EstadoBotones and MostrarBarra switch the buttons and status widgets between the idle and busy
''' layouts.
''' </summary>
Public Class SaleorderFulfilment

        ''' <summary>
        ''' Holds Nothing whenever no load is running, so the cancel handler does nothing if clicked
        ''' then.
        ''' </summary>
        Private _cts As System.Threading.CancellationTokenSource = Nothing

        ' ══════════════════════════════════════════════════════════════════
        '                           AL CARGAR
        ' ══════════════════════════════════════════════════════════════════
        Private Sub SaleorderFulfilment_Load(sender As Object, e As EventArgs) _
        Handles MyBase.Load

            btnCargar.Text = "Cargar Pedidos Walmart"
            btnCancelar.Text = "Cancelar"

            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = 100
            ProgressBar1.Value = 0

            MostrarBarra(False)
        End Sub

        ' ══════════════════════════════════════════════════════════════════
        '                           CANCELAR
        ' ══════════════════════════════════════════════════════════════════
        Private Sub btnCancelar_Click(sender As Object, e As EventArgs) _
        Handles btnCancelar.Click

            If _cts IsNot Nothing Then
                ' Disabled at once so repeated clicks do not cancel again while the loader winds
                ' down; the load's Finally block later hides the button.
                btnCancelar.Enabled = False
                lblEstado.Text = "Cancelando, espere..."
                _cts.Cancel()
            End If
        End Sub

        ' ══════════════════════════════════════════════════════════════════
        '                     ESTADO UI
        ' ══════════════════════════════════════════════════════════════════
        Private Sub EstadoBotones(procesando As Boolean)
            btnCargar.Enabled = Not procesando
            btnCancelar.Enabled = procesando
            btnCancelar.Visible = procesando
        End Sub

        Private Sub MostrarBarra(visible As Boolean)
            ProgressBar1.Visible = visible
            lblEstado.Visible = visible
        End Sub

        Private Sub ActualizarProgreso(pct As Integer, msg As String)
            ' Clamps to the bar's 0–100 range, so 120 shows as 100 and -5 as 0, because a Value
            ' outside Minimum..Maximum throws.
            ProgressBar1.Value = Math.Max(0, Math.Min(pct, 100))
            lblEstado.Text = msg
        End Sub

        ' ══════════════════════════════════════════════════════════════════
        '                   BOTÓN CARGAR PEDIDOS
        ' ══════════════════════════════════════════════════════════════════
        Private Sub ProgressBar1_Click(sender As Object, e As EventArgs) Handles ProgressBar1.Click

        End Sub

        Private Async Sub btnCargar_Click(sender As Object, e As EventArgs) _
        Handles btnCargar.Click

            Using ofd As New OpenFileDialog()
                ofd.Filter = "Archivos Excel|*.xlsx"
                ofd.Title = "Seleccionar archivo Walmart Fulfillment"
                If ofd.ShowDialog() <> DialogResult.OK Then Exit Sub

                _cts = New System.Threading.CancellationTokenSource()
                EstadoBotones(True)
                MostrarBarra(True)
                ActualizarProgreso(0, "Iniciando...")

                ' A Progress(Of T) created on the UI thread posts each report back to that thread,
                ' so this lambda can set control properties directly.
                Dim progreso As New Progress(Of WalmartFulfillmentLoader.ProgresoCarga)(
                Sub(p)
                    ProgressBar1.Value = Math.Min(p.PorcentajeTotal, 100)
                    lblEstado.Text = p.Mensaje
                End Sub)

                Try
                    Dim loader As New WalmartFulfillmentLoader()
                    Dim filasInsertadas As Integer =
                    Await loader.CargarPedidosWalmartAsync(ofd.FileName, progreso, _cts.Token)

                    ' Reached only if the loader finishes without throwing, and its return value
                    ' is the inserted row count shown to the user.
                    ActualizarProgreso(100, $"¡Completado! {filasInsertadas} filas insertadas.")

                    MessageBox.Show(
                        $"Proceso completado exitosamente.{Environment.NewLine}" &
                        $"Filas insertadas: {filasInsertadas}",
                        "Éxito", MessageBoxButtons.OK, MessageBoxIcon.Information)

                Catch ex As OperationCanceledException
                    ' This handler must come before the general Exception handler, because
                    ' OperationCanceledException derives from Exception and would otherwise be
                    ' reported as an error.
                    ActualizarProgreso(0, "Proceso cancelado por el usuario.")
                    MessageBox.Show("El proceso fue cancelado.", "Cancelado",
                                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Catch ex As Exception
                    ActualizarProgreso(0, "Error durante la carga.")
                    MessageBox.Show(
                        $"Error durante la carga:{Environment.NewLine}{ex.Message}",
                        "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Finally
                    ' Runs after success, cancellation or error, returning the buttons to idle and
                    ' releasing the token source, while the bar and label keep the final message.
                    EstadoBotones(False)
                    _cts?.Dispose()
                    _cts = Nothing
                End Try
            End Using

        End Sub


    End Class
