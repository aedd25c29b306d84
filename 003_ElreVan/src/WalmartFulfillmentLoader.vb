' Loads Walmart fulfillment orders from the first sheet of an Excel export into MySQL on a
' background task. CargarPedidosWalmartAsync runs the steps in a fixed order. LeerExcel turns each
' non-empty data row into a header-to-text dictionary, and NormalizarLineas gives each row a built
' order id and renumbers the lines of orders that have several tracking numbers.
' InsertarConClsConexion then inserts the rows of orders not yet stored, updates the state of rows
' of stored orders, and runs two stored procedures. One ProgresoCarga instance is filled in along
' the way and reported to the caller, and cell values travel as strings, with blank ones sent as
' NULL.
Imports System.IO
Imports System.Threading
Imports MerchantBLLWPF.Modelos
Imports MySqlConnector
Imports OfficeOpenXml

Public Class WalmartFulfillmentLoader

    Private Const TABLA As String = "m_walmartorderfbw_copy2"

    ''' <summary>
    ''' These texts must equal the row-1 headers of the sheet after trimming, with case and accents
    ''' counted, because they are dictionary keys. If a header in the file differs, ObtenerValor
    ''' returns an empty string and that column is stored as NULL.
    ''' </summary>
    Private Const C_PURCHASE_ORDER As String = "Número de orden de compra"
    Private Const C_WALMART_ORDER As String = "Número De Orden"
    Private Const C_ORDER_DATE As String = "Fecha de orden"
    Private Const C_SHIPPING_DATE As String = "Fecha Máxima de entrega a Courier"
    Private Const C_RECEPTION_DATE As String = "Entrega estimada al cliente"
    Private Const C_FIRST_NAME As String = "Nombre del cliente"
    Private Const C_DELIVERY_ADD As String = "Dirección de envío del cliente"
    Private Const C_PHONE As String = "Número de teléfono del cliente"
    Private Const C_STREET_1 As String = "Enviar a la dirección 1"
    Private Const C_STREET_2 As String = "Enviar a la dirección 2"
    Private Const C_CITY As String = "Ciudad"
    Private Const C_STATE_SHIP As String = "Estado - Envío"
    Private Const C_ZIPCODE As String = "Código Postal"
    Private Const C_FLIDS As String = "FLIDs"
    Private Const C_LINE_NUMBER As String = "Número de línea"
    Private Const C_SHIPMENT_LINE As String = "Número De Línea De Envío"
    Private Const C_UPC As String = "UPC"
    Private Const C_STATE As String = "Estado"
    Private Const C_PRODUCT_NAME As String = "Nombre del producto"
    Private Const C_SHIPPING_METHOD As String = "Método de envío"
    Private Const C_QUANTITY As String = "Cantidad"
    Private Const C_SKU As String = "SKU"
    Private Const C_PRICE As String = "Precio"
    Private Const C_SHIPPING_PRICE As String = "Costo de envío"
    Private Const C_TAX As String = "Impuesto"
    Private Const C_COMMISSION As String = "Comisión"
    Private Const C_DISCOUNT As String = "Descuento"
    Private Const C_CARRIER As String = "Portador"
    Private Const C_TRACKING As String = "Número De Rastreo"
    Private Const C_TRACKING_URL As String = "Rastreo URL"
    Private Const C_PACKAGE_NUMBER As String = "Numero De Paquete"

    'Extraccion de informacion de excel
    Private Function LeerExcel(ruta As String) As List(Of Dictionary(Of String, String))

        ' Row 1 is read as headers and rows 2 onward as data. Cells are read through Text, so
        ' dates and numbers arrive as their displayed strings, not raw values.
        Dim filas As New List(Of Dictionary(Of String, String))

        ' The served EPPlus 4.5.3.3 is LGPL and has no licence setting, so this line of EPPlus 5 and newer stays a comment:
        ' ExcelPackage.License.SetNonCommercialOrganization("ElreVan")

        Using paquete As New ExcelPackage(New FileInfo(ruta))
            ' EPPlus 4 counts sheets from 1.
            Dim hoja = paquete.Workbook.Worksheets(1)

            ' An empty sheet has no Dimension, and the caller then treats the empty list as
            ' unreadable data.
            If hoja Is Nothing OrElse hoja.Dimension Is Nothing Then Return filas

            Dim ultimaFila = hoja.Dimension.End.Row
            Dim ultimaColumna = hoja.Dimension.End.Column

            ' Columns with a blank header are left out. If two columns share a header, the later
            ' column's value overwrites the earlier one in each row dictionary.
            Dim columnas As New Dictionary(Of Integer, String)()
            For c = 1 To ultimaColumna
                Dim nombre = hoja.Cells(1, c).Text.Trim()
                If Not String.IsNullOrWhiteSpace(nombre) Then columnas(c) = nombre
            Next

            For r = 2 To ultimaFila
                Dim fila As New Dictionary(Of String, String)()
                For Each kvp In columnas
                    fila(kvp.Value) = hoja.Cells(r, kvp.Key).Text.Trim()
                Next
                ' A row is kept only if at least one mapped cell has text, so blank rows inside
                ' the used range are dropped.
                If fila.Values.Any(Function(v) Not String.IsNullOrWhiteSpace(v)) Then filas.Add(fila)
            Next
        End Using

        Return filas
    End Function

    'Reglas para transformacion
    Private Function NormalizarLineas(filas As List(Of Dictionary(Of String, String)),
                                      ByRef carts As Integer) As List(Of Dictionary(Of String, String))

        ' carts counts orders whose rows carry more than one distinct non-blank tracking number.
        ' It is reset here and returned through ByRef.
        Dim resultado As New List(Of Dictionary(Of String, String))
        carts = 0

        ' Rows with no order number all fall into one group with the key "".
        Dim grupos = filas.GroupBy(Function(f) ObtenerValor(f, C_WALMART_ORDER))

        For Each grupo In grupos
            Dim lineas = grupo.ToList()

            Dim trackings = lineas _
                .Select(Function(f) ObtenerValor(f, C_TRACKING)) _
                .Where(Function(t) Not String.IsNullOrWhiteSpace(t)) _
                .Distinct().ToList()

            ' For example, order 123 has three rows with trackings A, B, A. That makes two
            ' distinct values, so carts goes up by one, the rows get line and shipment-line
            ' numbers 1, 2, 3, and they get ids 123-1, 123-2, 123-3, in sheet order.
            If trackings.Count > 1 Then

                carts += 1
                Dim lineNum = 1
                For Each linea In lineas
                    Dim nueva As New Dictionary(Of String, String)(linea)
                    nueva(C_LINE_NUMBER) = lineNum.ToString()
                    nueva(C_SHIPMENT_LINE) = lineNum.ToString()
                    nueva("__order_id__") = ObtenerValor(linea, C_WALMART_ORDER) & "-" & lineNum.ToString()
                    resultado.Add(nueva)
                    lineNum += 1
                Next
            Else
                For Each linea In lineas
                    Dim nueva As New Dictionary(Of String, String)(linea)
                    Dim lnNum = ObtenerValor(linea, C_LINE_NUMBER)
                    If String.IsNullOrWhiteSpace(lnNum) Then lnNum = "1"
                    nueva("__order_id__") = ObtenerValor(linea, C_WALMART_ORDER) & "-" & lnNum
                    resultado.Add(nueva)
                Next

            End If

        Next
        Return resultado
    End Function

    'Insercion de informacion
    Private Function InsertarConClsConexion(filas As List(Of Dictionary(Of String, String)),
                                            progreso As IProgress(Of ProgresoCarga),
                                            cancel As CancellationToken,
                                            info As ProgresoCarga) As Integer

        ' The null-safe <=> operator makes the "" group, which Param sends as NULL, match stored
        ' rows whose order number is NULL.
        Dim SQL_EXISTE As String = "SELECT COUNT(1) FROM m_walmartorderfbw WHERE walmart_order_number <=> ?"
        Dim SQL_INSERT As String = "INSERT INTO m_walmartorderfbw (order_id, purchase_order_number, walmart_order_number, order_date, shipping_date, reception_date, shipping_first_name, delivery_additional, delivery_number, delivery_street_1, delivery_street_2, delivery_city, delivery_state, delivery_zipcode, flids, line_number, shipment_line_no, upc, state, product_name, shipping_method, quantity, seller_sku, price, shipping_price, tax, commission_without_taxes, discount, carrier_id, tracking_number, link_for_tracking, package_number) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)"
        ' Rows of an order that is already stored only get their state updated. The update finds
        ' the row by the order_id built in NormalizarLineas.
        Dim SQL_UPDATE As String = "UPDATE m_walmartorderfbw SET state = ? WHERE order_id = ?"

        Dim cn As New clsConexion()
        Dim nuevos As Integer = 0
        Dim actualizados As Integer = 0
        Dim fallidos As Integer = 0
        ' Every row ends up in exactly one of the two lists below, so this count is the end point
        ' of the progress counter across both loops.
        Dim totalAProcesar As Integer = filas.Count

        Dim ordenesNuevas As New List(Of Dictionary(Of String, String))
        Dim ordenesExistentes As New List(Of Dictionary(Of String, String))

        For Each grupo In filas.GroupBy(Function(f) ObtenerValor(f, C_WALMART_ORDER)).ToList()
            cancel.ThrowIfCancellationRequested()

            Dim walmartOrder As String = grupo.Key
            Dim dt = cn.TraeDataTable(SQL_EXISTE, {Param("?", walmartOrder)}, CommandType.Text)
            ' A null table or an empty result counts as "not stored", so the whole group is
            ' inserted.
            Dim yaExiste As Boolean = (dt IsNot Nothing AndAlso dt.Rows.Count > 0 AndAlso CInt(dt.Rows(0)(0)) > 0)

            If yaExiste Then
                ' Every row is kept, and each row's state is written to its own stored line of that
                ' order.
                ordenesExistentes.AddRange(grupo.ToList())
            Else
                ordenesNuevas.AddRange(grupo.ToList())
            End If
        Next

        For Each fila In ordenesNuevas
            cancel.ThrowIfCancellationRequested()

            ' Every placeholder is an unnamed "?", so values bind by position. This array must
            ' keep the exact order of the INSERT column list, where the phone header fills
            ' delivery_number.
            Dim args As MySqlParameter() = {
                Param("?", ObtenerValor(fila, "__order_id__")),
                Param("?", ObtenerValor(fila, C_PURCHASE_ORDER)),
                Param("?", ObtenerValor(fila, C_WALMART_ORDER)),
                Param("?", ObtenerValor(fila, C_ORDER_DATE)),
                Param("?", ObtenerValor(fila, C_SHIPPING_DATE)),
                Param("?", ObtenerValor(fila, C_RECEPTION_DATE)),
                Param("?", ObtenerValor(fila, C_FIRST_NAME)),
                Param("?", ObtenerValor(fila, C_DELIVERY_ADD)),
                Param("?", ObtenerValor(fila, C_PHONE)),
                Param("?", ObtenerValor(fila, C_STREET_1)),
                Param("?", ObtenerValor(fila, C_STREET_2)),
                Param("?", ObtenerValor(fila, C_CITY)),
                Param("?", ObtenerValor(fila, C_STATE_SHIP)),
                Param("?", ObtenerValor(fila, C_ZIPCODE)),
                Param("?", ObtenerValor(fila, C_FLIDS)),
                Param("?", ObtenerValor(fila, C_LINE_NUMBER)),
                Param("?", ObtenerValor(fila, C_SHIPMENT_LINE)),
                Param("?", ObtenerValor(fila, C_UPC)),
                Param("?", ObtenerValor(fila, C_STATE)),
                Param("?", ObtenerValor(fila, C_PRODUCT_NAME)),
                Param("?", ObtenerValor(fila, C_SHIPPING_METHOD)),
                Param("?", ObtenerValor(fila, C_QUANTITY)),
                Param("?", ObtenerValor(fila, C_SKU)),
                Param("?", ObtenerValor(fila, C_PRICE)),
                Param("?", ObtenerValor(fila, C_SHIPPING_PRICE)),
                Param("?", ObtenerValor(fila, C_TAX)),
                Param("?", ObtenerValor(fila, C_COMMISSION)),
                Param("?", ObtenerValor(fila, C_DISCOUNT)),
                Param("?", ObtenerValor(fila, C_CARRIER)),
                Param("?", ObtenerValor(fila, C_TRACKING)),
                Param("?", ObtenerValor(fila, C_TRACKING_URL)),
                Param("?", ObtenerValor(fila, C_PACKAGE_NUMBER))
            }

            Dim resultado = cn.EjecutaConsulta(SQL_INSERT, args, CommandType.Text)
            ' A return of zero or less counts the row as failed, and the loop goes on to the next
            ' row.
            If resultado > 0 Then nuevos += 1 Else fallidos += 1

            Dim procesadas = nuevos + actualizados + fallidos
            ' Progress is sent every tenth row and on the last one. The percentage runs from 20 to
            ' 100: for example, 50 of 200 rows gives 20 + CInt(0.25 * 80) = 40.
            If procesadas Mod 10 = 0 OrElse procesadas = totalAProcesar Then
                info.FilaActual = procesadas
                info.TotalFilas = totalAProcesar
                info.FilasFallidas = fallidos
                info.PorcentajeTotal = 20 + CInt((CDbl(procesadas) / totalAProcesar) * 80)
                info.Mensaje = $"Insertando {procesadas} de {totalAProcesar} — " &
                               $"Nuevos: {nuevos}" & If(fallidos > 0, $" | Errores: {fallidos}", "")
                progreso?.Report(info)
            End If
        Next

        For Each fila In ordenesExistentes
            cancel.ThrowIfCancellationRequested()

            Dim args As MySqlParameter() = {
                Param("?", ObtenerValor(fila, C_STATE)),
                Param("?", ObtenerValor(fila, "__order_id__"))
            }

            Dim resultado = cn.EjecutaConsulta(SQL_UPDATE, args, CommandType.Text)
            If resultado > 0 Then actualizados += 1 Else fallidos += 1

            ' The counters carry over from the insert loop, so the numbering goes on from where
            ' the inserts stopped.
            Dim procesadas = nuevos + actualizados + fallidos
            If procesadas Mod 10 = 0 OrElse procesadas = totalAProcesar Then
                info.FilaActual = procesadas
                info.TotalFilas = totalAProcesar
                info.FilasFallidas = fallidos
                info.PorcentajeTotal = 20 + CInt((CDbl(procesadas) / totalAProcesar) * 80)
                info.Mensaje = $"Actualizando {procesadas} de {totalAProcesar} — " &
                               $"Actualizados: {actualizados}" & If(fallidos > 0, $" | Errores: {fallidos}", "")
                progreso?.Report(info)
            End If
        Next
        ' Both procedures run only after every row has been handled. A cancellation thrown earlier
        ' skips them, and their results are not checked.
        cn.EjecutaConsulta("CALL SP_SyncOrders_FBW()", New MySqlParameter() {}, CommandType.Text)
        cn.EjecutaConsulta("CALL SP_Fulfilled_ShipmentsUpdate_FBW()", New MySqlParameter() {}, CommandType.Text)

        ' Failed rows are left out of the returned count.
        Return nuevos + actualizados
    End Function


    ''' <summary>
    ''' The name is always "?". Blank or whitespace-only text becomes DBNull, so empty cells are
    ''' stored as NULL and not as empty strings.
    ''' </summary>
    Private Shared Function Param(nombre As String, valor As String) As MySqlParameter
        Dim p As New MySqlParameter(nombre, MySqlDbType.VarChar)
        p.Value = If(Not String.IsNullOrWhiteSpace(valor), CType(valor, Object), DBNull.Value)
        Return p
    End Function


    'Funciones auxiliares de la carga de informacion de Excel a BD.
    Private Shared Function ObtenerValor(fila As Dictionary(Of String, String), clave As String) As String
        ' TryGetValue sets v to Nothing when the key is missing, so the If turns that into an
        ' empty string for callers.
        Dim v As String = String.Empty
        fila.TryGetValue(clave, v)
        Return If(v, String.Empty)
    End Function

    'Clase de progreso
    Public Class ProgresoCarga
        ''' <summary>
        ''' The loader reuses one instance for every report, so a receiver that reads it later may
        ''' see values written after that report.
        ''' </summary>
        Public Property PorcentajeTotal As Integer   ' 0–100 overall
        Public Property FilaActual As Integer   ' fila en curso
        Public Property TotalFilas As Integer   ' total de filas a procesar
        Public Property Mensaje As String    ' texto de estado
        Public Property CarritosDetect As Integer   ' carritos multi-tracking
        Public Property FilasFallidas As Integer   ' filas que no se pudieron insertar/actualizar
    End Class

    'Funcion de carga de pedidos
    Public Async Function CargarPedidosWalmartAsync(
            rutaExcel As String,
            progreso As IProgress(Of ProgresoCarga),
            cancel As CancellationToken
        ) As Task(Of Integer)

        ' The work runs on the thread pool. Progress reaches 5 before reading and 15 before
        ' normalizing, and InsertarConClsConexion carries it from 20 to 100. Cancellation is
        ' checked between the stages and before each group and row.
        Return Await Task.Run(Function()
                                  Dim info As New ProgresoCarga()

                                  info.Mensaje = "Leyendo archivo Excel..."
                                  info.PorcentajeTotal = 5
                                  progreso?.Report(info)
                                  cancel.ThrowIfCancellationRequested()

                                  Dim filas = LeerExcel(rutaExcel)
                                  ' An empty result, whether from a missing sheet, a header-only
                                  ' sheet or all-blank rows, is reported as an error and does not
                                  ' return zero.
                                  If filas.Count = 0 Then Throw New Exception("El archivo no contiene datos o no se pudo leer.")

                                  info.Mensaje = $"Validando carritos en {filas.Count} filas..."
                                  info.PorcentajeTotal = 15
                                  info.TotalFilas = filas.Count
                                  progreso?.Report(info)
                                  cancel.ThrowIfCancellationRequested()

                                  Dim carts As Integer = 0
                                  Dim normalizadas = NormalizarLineas(filas, carts)
                                  ' The count is stored in info before the hand-off, so every
                                  ' later report carries it.
                                  info.CarritosDetect = carts

                                  Return InsertarConClsConexion(normalizadas, progreso, cancel, info)
                              End Function, cancel)
    End Function

End Class
