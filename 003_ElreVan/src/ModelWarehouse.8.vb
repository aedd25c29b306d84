' Builds ZPL shipping labels for a sale order that ships as several packages, and reads the stored
' labels back for printing. _CreateMultiLabelWSP walks the package list in an API response and
' builds one label per package. It saves each label to sale_order_tracking_number and to
' shipping_label_info, and writes all of the order's labels into one .zpl file named after the
' sale order. _getGuiaWSP later reads those saved label rows by sale order id. It joins all of
' them when the order's quantity exceeds the product's package quantity, and otherwise takes only
' the first. Option Compare Text makes string comparisons in this file case-insensitive.
Option Compare Text
Imports MySqlConnector
Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Imports MerchantBLL.RestfulApiManager
Imports System.IO
Imports System.Security.Cryptography

Partial Module ModelWarehouse
    ''' <summary>
    ''' Builds one label per package in respuesta.Response.Data, saves each to the database and
    ''' writes all of them to one file per sale order. It returns the combined label text, or "" if
    ''' it is under 100 characters. On an exception it shows a message and returns "".
    ''' </summary>
    Private Function _CreateMultiLabelWSP(sale_order_id, reference_order_number, product_id, seller_sku, quantity, carrier_name, ByRef service_type, ByRef warehouse_id, ByRef tracking_number, ByRef ID_PROCESO, ByRef BARRA, ByRef IDENTIFICADOR, ByRef BOLETA, ByRef GUIA, ByRef product_name, ByRef nombre, ByRef direccion, ByRef destino, ByRef respuesta, ByRef amount) As String
        Dim lbl As String = ""
        Dim command As New MySqlCommand
        ' The order's .zpl file is written into this folder. Creating the folder here keeps
        ' WriteAllText at the end from failing on a missing directory.
        Dim path_multiguia As String = clsRutas.Local("C:\MerchantExportCH\guias")
        Dim multi_file As String = sale_order_id & ".zpl"
        If Not Directory.Exists(path_multiguia) Then
            Directory.CreateDirectory(path_multiguia)
        End If
        ' etiqueta collects the labels of every package, for the file and the return value.
        ' trackin_str below holds only the current package's label.
        Dim etiqueta = ""
        Try
            Dim bultos = 0
            Dim total_bultos = 0
            Dim bulto_actual = 0
            ' total_bultos feeds the "Bulto: n de m" line. With 3 entries in Data the loop runs
            ' for indexes 0 to 2 and prints 1 de 3, 2 de 3 and 3 de 3. When Data is empty the loop
            ' is skipped and etiqueta stays "".
            total_bultos = respuesta.Response.Data.count
            For bultos = 0 To respuesta.Response.Data.count - 1
                Dim trackin_str As String = ""
                ' tracking_number is ByRef, so after the loop the caller holds the tracking number
                ' of the last package.
                tracking_number = respuesta.Response.Data(bultos).TrackingNumber.ToString
                bulto_actual = bultos + 1
                ' Each label is a complete ZPL format from ^XA to ^XZ, so several labels can be
                ' joined into one file and printed as one job.
                etiqueta = etiqueta + "^XA" & vbCrLf
                etiqueta = etiqueta + "^MMT" & vbCrLf
                etiqueta = etiqueta + "^PW1181" & vbCrLf
                etiqueta = etiqueta + "^LL1772" & vbCrLf
                etiqueta = etiqueta + "^LS0" & vbCrLf
                etiqueta = etiqueta + "^FO192,1280^GFA,24576,24576,00096,:Z64 :" & vbCrLf
                etiqueta = etiqueta + "^FT388,360^A0N,75,74^FH^FDWSP - MKZ^FS" & vbCrLf
                etiqueta = etiqueta + "^FT119,577^A0N,45,50^FH^FDSO: " & sale_order_id.ToString & "^FS" & vbCrLf
                etiqueta = etiqueta + "^FT119,640^A0N,45,50^FH^FDProduct_id: " & product_id.ToString & "^FS" & vbCrLf
                etiqueta = etiqueta + "^FT119,713^A0N,45,50^FH^FDSeller_SKU: " & seller_sku.ToString & "^FS" & vbCrLf
                etiqueta = etiqueta + "^FT119,786^A0N,45,50^FH^FDDescripcion: " & product_name.ToString & "^FS" & vbCrLf
                etiqueta = etiqueta + "^FT119,859^A0N,45,50^FH^FDIdproceso: " & ID_PROCESO.ToString & "^FS" & vbCrLf
                etiqueta = etiqueta + "^FT119,932^A0N,45,50^FH^FDtracking_number: " & tracking_number.ToString & "^FS" & vbCrLf
                etiqueta = etiqueta + "^FT119,1005^A0N,45,50^FH^FDNombre: " & nombre.ToString & "^FS" & vbCrLf
                etiqueta = etiqueta + "^FT119,1078^A0N,45,50^FH^FDDireccion: " & direccion.ToString & "^FS" & vbCrLf
                etiqueta = etiqueta + "^FT119,1151^A0N,45,50^FH^FDDestino: " & destino.ToString & "^FS" & vbCrLf
                etiqueta = etiqueta + "^FT119,1224^A0N,45,50^FH^FDBulto:  " & bulto_actual.ToString & " de " & total_bultos.ToString & "^FS" & vbCrLf
                etiqueta = etiqueta + "^FT119,1299^A0N,45,50^FH^FDCantidadTotal  " & quantity.ToString & "^FS" & vbCrLf
                etiqueta = etiqueta + "^LRY^FO90,225^GB991,0,220^FS^LRN" & vbCrLf
                'BARRA LINEAL
                etiqueta = etiqueta + "^BY5,3,100^FT371,1500^BCN,,Y,N" & vbCrLf
                etiqueta = etiqueta + "^FD>;" & ID_PROCESO.ToString & "^FS" & vbCrLf
                etiqueta = etiqueta + "^BY5,3,100^FT371,1700^BCN,,Y,N" & vbCrLf
                etiqueta = etiqueta + "^FD>;" & tracking_number.ToString & "^FS" & vbCrLf
                etiqueta = etiqueta + "^PQ1,0,1,Y^XZ" & vbCrLf
                ' The same label is built again starting from an empty string. This way the row
                ' saved for this package holds its own label only, not every label built so far.
                trackin_str = trackin_str + "^XA" & vbCrLf
                trackin_str = trackin_str + "^MMT" & vbCrLf
                trackin_str = trackin_str + "^PW1181" & vbCrLf
                trackin_str = trackin_str + "^LL1772" & vbCrLf
                trackin_str = trackin_str + "^LS0" & vbCrLf
                trackin_str = trackin_str + "^FO192,1280^GFA,24576,24576,00096,:Z64 :" & vbCrLf
                trackin_str = trackin_str + "^FT388,360^A0N,75,74^FH^FDWSP - MKZ^FS" & vbCrLf
                trackin_str = trackin_str + "^FT119,577^A0N,45,50^FH^FDSO: " & sale_order_id.ToString & "^FS" & vbCrLf
                trackin_str = trackin_str + "^FT119,640^A0N,45,50^FH^FDProduct_id: " & product_id.ToString & "^FS" & vbCrLf
                trackin_str = trackin_str + "^FT119,713^A0N,45,50^FH^FDSeller_SKU: " & seller_sku.ToString & "^FS" & vbCrLf
                trackin_str = trackin_str + "^FT119,786^A0N,45,50^FH^FDDescripcion: " & product_name.ToString & "^FS" & vbCrLf
                trackin_str = trackin_str + "^FT119,859^A0N,45,50^FH^FDIdproceso: " & ID_PROCESO.ToString & "^FS" & vbCrLf
                trackin_str = trackin_str + "^FT119,932^A0N,45,50^FH^FDtracking_number: " & tracking_number.ToString & "^FS" & vbCrLf
                trackin_str = trackin_str + "^FT119,1005^A0N,45,50^FH^FDNombre: " & nombre.ToString & "^FS" & vbCrLf
                trackin_str = trackin_str + "^FT119,1078^A0N,45,50^FH^FDDireccion: " & direccion.ToString & "^FS" & vbCrLf
                trackin_str = trackin_str + "^FT119,1151^A0N,45,50^FH^FDDestino: " & destino.ToString & "^FS" & vbCrLf
                trackin_str = trackin_str + "^FT119,1224^A0N,45,50^FH^FDBulto:  " & bulto_actual.ToString & " de " & total_bultos.ToString & "^FS" & vbCrLf
                trackin_str = trackin_str + "^FT119,1299^A0N,45,50^FH^FDCantidadTotal  " & quantity.ToString & "^FS" & vbCrLf
                trackin_str = trackin_str + "^LRY^FO90,225^GB991,0,220^FS^LRN" & vbCrLf
                'BARRA LINEAL
                trackin_str = trackin_str + "^BY5,3,100^FT371,1500^BCN,,Y,N" & vbCrLf
                trackin_str = trackin_str + "^FD>;" & ID_PROCESO.ToString & "^FS" & vbCrLf
                trackin_str = trackin_str + "^BY5,3,100^FT371,1700^BCN,,Y,N" & vbCrLf
                trackin_str = trackin_str + "^FD>;" & tracking_number.ToString & "^FS" & vbCrLf
                trackin_str = trackin_str + "^PQ1,0,1,Y^XZ" & vbCrLf
                ' One MySqlCommand is reused for three statements per package. Clearing first
                ' stops parameter names from the previous statement from being added a second time
                ' to the same collection.
                command.Parameters.Clear()
                ' Adds one row per package, keyed by sale order id. The tracking_base64 column
                ' receives the ZPL text itself, and _getGuiaWSP reads it back from there.
                command.CommandText = "INSERT INTO sale_order_tracking_number (sale_order_id,tracking_number,tracking_base64,date_created) VALUES(@sale_order_id, @tracking_number, @tracking_base64,NOW());"
                command.Parameters.AddWithValue("@sale_order_id", sale_order_id)
                command.Parameters.AddWithValue("@tracking_number", tracking_number)
                command.Parameters.AddWithValue("@tracking_base64", trackin_str)
                _InsertUpdateData(command)
                'actualizar sale_order_header con id_proceso
                command.Parameters.Clear()
                ' This runs once per package with the same ID_PROCESO value, so the header ends
                ' with ID_PROCESO whatever the package count.
                command.CommandText = "UPDATE sale_order_header SET tracking_number = @tracking_number WHERE sale_order_id = @sale_order_id"
                command.Parameters.AddWithValue("@tracking_number", ID_PROCESO)
                command.Parameters.AddWithValue("@sale_order_id", sale_order_id)
                _InsertUpdateData(command)
                'INSERT en shiping label 
                command.Parameters.Clear()
                ' shipment_type is fixed at 1 in the SQL. The user id is taken from the text of
                ' the main window's label, and amount is saved as the shipment cost on each
                ' package's row.
                command.CommandText = "INSERT INTO shipping_label_info (sale_order_id, tracking_number, carrier_name, service_type, shipment_cost, shipment_type, user_id, date_created) VALUES(@sale_order_id,@tracking_number,@carrier_name,@service_type,@shipment_cost,1,@user_id, NOW());"
                command.Parameters.AddWithValue("@sale_order_id", sale_order_id)
                command.Parameters.AddWithValue("@tracking_number", tracking_number)
                command.Parameters.AddWithValue("@carrier_name", carrier_name)
                command.Parameters.AddWithValue("@service_type", service_type)
                command.Parameters.AddWithValue("@shipment_cost", amount)
                command.Parameters.AddWithValue("@user_id", MDIParent1.UserID_lbl.Text)
                _InsertUpdateData(command)
                ' The detail form's tracking box shows ID_PROCESO, not a package tracking number,
                ' and is set again on every pass.
                SaleOrderDetailForm.TrackingNumberTxt.Text = ID_PROCESO
            Next
            ' WriteAllText replaces any existing file with the same name, so generating an order
            ' again overwrites its earlier labels. The write happens before the length check, so
            ' even a too-short result is written.
            IO.File.WriteAllText(IO.Path.Combine(path_multiguia, multi_file), etiqueta)
            lbl = etiqueta
            Dim len_base64 = Len(lbl)
            ' The fixed text of a single label is already longer than 100 characters. A shorter
            ' result therefore means no package was processed; for example, empty Data gives
            ' length 0.
            If len_base64 < 100 Then
                MsgBox("No se pudo generar guia: Documento Vacio", MsgBoxStyle.Critical, "Error")
                lbl = ""
                Return lbl
            End If
            Return lbl
        Catch ex As Exception
            ' Any exception, such as a database error or a missing field in respuesta, stops the
            ' remaining packages and the file write. Callers receive "" in that case.
            MsgBox("No se pudo generar guia: " & ex.Message, MsgBoxStyle.Critical, "Error")
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Returns the stored ZPL text for a sale order. When nothing usable is found or an exception
    ''' occurs, it adds an error row to the WarehouseDeliveryOrderListLog grid and returns "0"
    ''' rather than "".
    ''' </summary>
    Public Function _getGuiaWSP(sale_order_id, tracking_number, reference_order_number) As String
        Dim command As New MySqlCommand
        Dim dt As New DataTable
        Dim path_multiguia As String = ""
        Dim multi_file As String = ""
        Dim base64 As String = ""
        Dim arrow As String()
        path_multiguia = clsRutas.Local("C:\MerchantExportCH\guias")
        multi_file = sale_order_id & ".zpl"
        If Not Directory.Exists(path_multiguia) Then
            Directory.CreateDirectory(path_multiguia)
        End If
        Try
            Dim myCommand As New MySqlCommand
            Dim ds As New DataSet
            ' For each detail row, multiguia is '1' only when the product's package_quantity is
            ' non-zero and the ordered quantity exceeds it. For example, quantity 5 with
            ' package_quantity 2 gives '1', and package_quantity 0 gives '0'.
            myCommand.CommandText = "select if((package_quantity <> 0), if((a.quantity >  b.package_quantity), '1', '0'),'0') as multiguia from sale_order_detail as a inner join product as b on a.product_id=b.product_id where a.sale_order_id=@sale_order_id;"
            myCommand.Parameters.AddWithValue("@sale_order_id", sale_order_id)
            ds = _GetDataSet(myCommand, "multiguia")
            ' Only the first detail row decides the result. An order with no detail rows makes
            ' Rows(0) throw, which ends in the catch block and returns "0".
            Dim valor = ds.Tables(0).Rows(0).Item("multiguia")
            ' valor holds the text '1' or '0', and comparing it with the number 1 relies on
            ' late-bound conversion.
            If valor = 1 Then
                command.CommandText = "SELECT * FROM sale_order_tracking_number WHERE sale_order_id = @sale_order_id and date_created>='2022-01-01' "
                command.Parameters.AddWithValue("@sale_order_id", sale_order_id)
                dt = _GetDataTable(command)
                If dt Is Nothing Then
                    base64 = ""
                Else
                    For Each row As DataRow In dt.Rows
                        ' The labels of every package are joined with a line break after each one,
                        ' giving one ZPL stream that prints all packages.
                        base64 = base64 & row("tracking_base64").ToString & vbCrLf
                    Next
                End If
            Else
                command.CommandText = "SELECT * FROM sale_order_tracking_number WHERE sale_order_id = @sale_order_id and date_created>='2022-01-01' "
                command.Parameters.AddWithValue("@sale_order_id", sale_order_id)
                dt = _GetDataTable(command)
                If dt Is Nothing Then
                    base64 = ""
                Else
                    ' Only the first stored row is used. An empty result table throws here and is
                    ' handled by the catch block.
                    base64 = dt.Rows(0).Item("tracking_base64").ToString()
                End If

            End If

            Dim len_base64 = Len(base64)
            ' Text under 200 characters is treated as no valid label. This includes the empty
            ' string left when _GetDataTable returns Nothing.
            If len_base64 < 200 Then
                arrow = {sale_order_id, "ERROR", "Base64 corrupto"}
                WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(arrow)
                Return "0"
            End If
            Return base64
        Catch ex As Exception
            arrow = {sale_order_id, "ERROR", "Base64 corrupto, error de API"}
            WarehouseDeliveryOrderListLog.DataGridView1.Rows.Add(arrow)
            Return "0"
        End Try
    End Function

End Module
