Option Compare Text
Imports MySqlConnector
Imports MerchantBLLWinform
Imports Telerik.WinControls.Data
Imports Telerik.WinControls.UI
''' <summary>
''' Groups the stock routines that keep per-location quantities in product_location, product-level
''' counters in product, the stock_move log and sale-order holds in product_ohold in step. Every
''' method builds parameterised MySqlConnector commands and hands them to the shared _GetDataSet,
''' _InsertUpdateData and _execScalar helpers. Parameters are untyped, so their values are
''' late-bound and passed to the database as supplied.
''' </summary>
Module ModelStock
    ''' <summary>
    ''' Adjusts stock at destination_location_id for one move and returns True once the move is
    ''' logged. It first looks for a product_location row. If there is none, it inserts one and,
    ''' depending on move_type_id, prepares an inventory_qty change. If a row exists, it prepares an
    ''' update to that row and sometimes an inventory_qty change. It then recomputes qty_onhand from
    ''' the location totals and writes a stock_move row. The two Try blocks split the work: a
    ''' failure in the first returns False before the recount and the log run.
    ''' </summary>
    Public Function _ProductStockAdjust(product_id, source_location_id, destination_location_id,
                                              move_type_id, qty_onhand, source, comments) As Boolean
        Dim cmdFindLocation As New MySqlCommand
        Dim cmdLocationInsert As New MySqlCommand
        Dim cmdCountOnHand As New MySqlCommand
        Dim cmdProductChange As New MySqlCommand
        Dim quantity As Integer
        Dim diff As Integer

        ' This lookup runs outside the Try blocks, so an exception thrown by _GetDataSet reaches
        ' the caller instead of the message box.
        cmdFindLocation.CommandText = "SELECT * FROM product_location WHERE product_id = @product_id AND location_id = @location_id"
        cmdFindLocation.Parameters.AddWithValue("@product_id", product_id)
        cmdFindLocation.Parameters.AddWithValue("@location_id", destination_location_id)
        Dim dataset1 = _GetDataSet(cmdFindLocation, "ds1")
        ' Zero rows means the product has no row at the destination yet, so the insert branch is
        ' taken and quantity stays 0.
        Dim numrows As Integer = dataset1.Tables(0).Rows.Count

        Try
            If numrows <= 0 Then
                quantity = 0
                cmdLocationInsert.CommandText = "INSERT INTO `product_location` " &
            "(`location_id`, `product_id`, `quantity`, `date_creation`) VALUES " &
            "(@location_id, @product_id, @quantity, NOW());"

                cmdLocationInsert.Parameters.AddWithValue("@location_id", destination_location_id)
                cmdLocationInsert.Parameters.AddWithValue("@product_id", product_id)
                ' For every move type, a newly created row starts at qty_onhand, including move
                ' type 3, which only subtracts from inventory_qty.
                cmdLocationInsert.Parameters.AddWithValue("@quantity", qty_onhand)

                Select Case move_type_id
                    Case 1 ' 1. Stock Increase
                        'a) Should add record to the incoming Stock Location (a row should be added).
                        'b) Should increase Stock Count (qty_onhand).
                        cmdProductChange.CommandText = "UPDATE product SET inventory_qty = (inventory_qty + @quantity) WHERE product_id = @product_id"
                        cmdProductChange.Parameters.AddWithValue("@quantity", qty_onhand)
                        cmdProductChange.Parameters.AddWithValue("@product_id", product_id)
                    Case 2 ' 2. Stock Move
                        'a) If move from Receiving Stock Location to Stock Location (once received in).
                        'b) Do not change Stock Count (qty_onhand).
                        'c) If move from Receiving Stock Location to Stock Location which was created previously ???
                        ' == should deduct from Receiving Stock Location Stock Count (qty_onhand) in product_location (row should be able).
                        ' == should add record to the incoming Stock Location (a row should be added).
                        cmdProductChange.CommandText = "UPDATE product SET inventory_qty = (inventory_qty + @quantity) WHERE product_id = @product_id"
                        ' Move type 2 adds to inventory_qty just as move type 1 does. This method
                        ' never deducts from source_location_id.
                        cmdProductChange.Parameters.AddWithValue("@quantity", qty_onhand)
                        cmdProductChange.Parameters.AddWithValue("@product_id", product_id)
                    Case 3 ' 3. Stock Decrease
                        'a) Should deduct from Stock Count (qty_onhand).
                        'b) Should add a record to a Stock Decrease Location ???????????????????
                        'c) When a product is sold or demaged ???????????????????
                        cmdProductChange.CommandText = "UPDATE product SET inventory_qty = (inventory_qty - @quantity) WHERE product_id = @product_id"
                        ' Move type 3 is the only branch that subtracts from inventory_qty.
                        cmdProductChange.Parameters.AddWithValue("@quantity", qty_onhand)
                        cmdProductChange.Parameters.AddWithValue("@product_id", product_id)
                    Case 4 ' 4. Stock Count Update
                        'a) Sets new qty_onhand as Stock Count (1).
                        'b) Finds difference between new count value and existing value to show in Stock Moves record.
                        If destination_location_id = 1 Then
                            cmdProductChange.CommandText = "UPDATE product SET inventory_qty = (inventory_qty + @quantity) WHERE product_id = @product_id"
                            cmdProductChange.Parameters.AddWithValue("@quantity", qty_onhand)
                            cmdProductChange.Parameters.AddWithValue("@product_id", product_id)
                        End If
                    Case 5 ' 5. Assembly
                        'a) Should increase Assembly Stock Location Stock Count (qty_onhand).
                        'b) Should increase Stock Count (qty_onhand).
                        'c) Use sproc sp_BillOfWorksProducts_Create to check BOM requirements.
                        If destination_location_id = 1 Then
                            cmdProductChange.CommandText = "UPDATE product SET inventory_qty = (inventory_qty + @quantity) WHERE product_id = @product_id"
                            cmdProductChange.Parameters.AddWithValue("@quantity", qty_onhand)
                            cmdProductChange.Parameters.AddWithValue("@product_id", product_id)
                        End If
                End Select
            Else
                quantity = dataset1.Tables(0).Rows(0)("quantity")
                ' When a row already exists, move types 1 and 2 add to both the row and
                ' inventory_qty, and move type 3 subtracts from both. Move types 4 and 5 touch
                ' only the location row, whatever the destination. Any other move type gives
                ' neither command any text.
                If move_type_id = 1 Then
                    cmdLocationInsert.CommandText = "UPDATE `product_location` SET `quantity` = (quantity + @quantity), `date_updated` = NOW() WHERE location_id = @location_id AND product_id = @product_id;"
                    cmdProductChange.CommandText = "UPDATE product SET inventory_qty = (inventory_qty + @quantity) WHERE product_id = @product_id"
                ElseIf move_type_id = 2 Then
                    cmdLocationInsert.CommandText = "UPDATE `product_location` SET `quantity` = (quantity + @quantity), `date_updated` = NOW() WHERE location_id = @location_id AND product_id = @product_id;"
                    cmdProductChange.CommandText = "UPDATE product SET inventory_qty = (inventory_qty + @quantity) WHERE product_id = @product_id"
                ElseIf move_type_id = 3 Then
                    cmdLocationInsert.CommandText = "UPDATE `product_location` SET `quantity` = (quantity - @quantity), `date_updated` = NOW() WHERE location_id = @location_id AND product_id = @product_id;"
                    cmdProductChange.CommandText = "UPDATE product SET inventory_qty = (inventory_qty - @quantity) WHERE product_id = @product_id"
                ElseIf move_type_id = 4 Then
                    cmdLocationInsert.CommandText = "UPDATE `product_location` SET `quantity` = @quantity, `date_updated` = NOW() WHERE location_id = @location_id AND product_id = @product_id;"
                ElseIf move_type_id = 5 Then
                    cmdLocationInsert.CommandText = "UPDATE `product_location` SET `quantity` = (quantity + @quantity), `date_updated` = NOW() WHERE location_id = @location_id AND product_id = @product_id;"
                End If
                ' The parameters are added once, after the branch, so they serve whichever
                ' statement was chosen. For move types 4 and 5, the cmdProductChange parameters
                ' are added but never executed because its text stays empty.
                cmdLocationInsert.Parameters.AddWithValue("@location_id", destination_location_id)
                cmdLocationInsert.Parameters.AddWithValue("@product_id", product_id)
                cmdLocationInsert.Parameters.AddWithValue("@quantity", qty_onhand)
                cmdProductChange.Parameters.AddWithValue("@quantity", qty_onhand)
                cmdProductChange.Parameters.AddWithValue("@product_id", product_id)
            End If

            ' The location write runs before the product write. The empty-text check on the next
            ' line lets branches that chose no product change skip it.
            _InsertUpdateData(cmdLocationInsert)
            If cmdProductChange.CommandText <> "" Then _InsertUpdateData(cmdProductChange)

        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "Error")
            Return False
        End Try

        Try
            ' The logged quantity is the requested amount for every move type except 4, which logs
            ' the change from the previous row value. For example, previous 7 and new 4 gives -3.
            diff = qty_onhand
            If move_type_id = 4 Then diff = qty_onhand - quantity

            ' qty_onhand becomes the sum of all view rows for the product with location_type_id 1.
            ' If no such rows exist, SQL SUM yields NULL and that is what gets stored.
            cmdCountOnHand.CommandText = "UPDATE `product` SET `qty_onhand` = (SELECT SUM(`quantity`) as quantity FROM `mu_v_product_to_location` WHERE `product_id` = @product_id AND location_type_id = 1) WHERE `product_id` = @product_id;"
            cmdCountOnHand.Parameters.AddWithValue("@product_id", product_id)
            _InsertUpdateData(cmdCountOnHand)

            ' The move is logged with status 2 and the current user id taken from the main form's
            ' label. _AddStockMove reports its own failures and returns False, but that result is
            ' ignored here and True is still returned.
            _AddStockMove(MDIParent1.UserID_lbl.Text, product_id, source_location_id,
                              destination_location_id, 2, move_type_id, source, diff, comments)
            Return True
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "Error")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs only the qty_onhand recount used by _ProductStockAdjust, for callers that changed
    ''' location quantities some other way. With no Try block, any database exception reaches the
    ''' caller.
    ''' </summary>
    Public Sub _ProductStockRecalcByID(product_id)
        Dim cmdCountOnHand As New MySqlCommand
        Dim cmdProductChange As New MySqlCommand

        cmdCountOnHand.CommandText = "UPDATE `product` SET `qty_onhand` = (SELECT SUM(`quantity`) as quantity FROM `mu_v_product_to_location` WHERE `product_id` = @product_id AND location_type_id = 1) WHERE `product_id` = @product_id;"
        cmdCountOnHand.Parameters.AddWithValue("@product_id", product_id)
        _InsertUpdateData(cmdCountOnHand)
    End Sub

    ''' <summary>
    ''' Applies one stock move to product_location rows and writes stock_move rows, dispatching on
    ''' move_type 1 to 8 through nested Ifs. Unlike _ProductStockAdjust, it never changes
    ''' product.inventory_qty or qty_onhand. Any exception is swallowed and returns False with no
    ''' message. A move_type outside 1 to 8 does nothing and still returns True. c1 to c6 default to
    ''' the string "0.00". Only move type 1 stores all six, on a newly inserted row, while several
    ''' branches forward c1 to the log.
    ''' </summary>
    Public Function _ProductStockUpdate(product_id,
                                               quantity,
                                               move_type,
                                               source_id,
                                               comments,
                                               source_location_id,
                                               destination_location_id,
                                               Optional c1 = "0.00",
                                               Optional c2 = "0.00",
                                               Optional c3 = "0.00",
                                               Optional c4 = "0.00",
                                               Optional c5 = "0.00",
                                               Optional c6 = "0.00") _
                                               As Boolean


        Dim cmdFindLocation As New MySqlCommand
        Dim cmdLocationInsert As New MySqlCommand
        Dim cmdCountOnHand As New MySqlCommand
        Dim cmdProductChange As New MySqlCommand
        ' Every stock_move row written by this method carries status 2.
        Dim status_id = 2
        Dim NewQTy As Integer

        Try
            '1. Stock Increase
            If move_type = 1 Then
                ' column c1 is important
                'a) Should add record to the incoming Stock Location (a row should be added).
                cmdFindLocation.CommandText = "SELECT * FROM product_location WHERE product_id = @product_id AND location_id = @location_id"
                ' Move type 1 looks up the destination row to decide between creating it and
                ' adding to it.
                cmdFindLocation.Parameters.AddWithValue("@product_id", product_id)
                cmdFindLocation.Parameters.AddWithValue("@location_id", destination_location_id)
                Dim dataset1 = _GetDataSet(cmdFindLocation, "ds1")
                Dim numrows As Integer = dataset1.Tables(0).Rows.Count
                If numrows <= 0 Then
                    cmdLocationInsert.CommandText = "INSERT INTO `product_location` " &
                "(`location_id`, `product_id`, `quantity`, `c1`, `c2`, `c3`, `c4`, `c5`, `c6`, `date_creation`) VALUES " &
                "(@location_id, @product_id, @quantity, @c1, @c2, @c3, @c4, @c5, @c6, NOW());"
                    cmdLocationInsert.Parameters.AddWithValue("@location_id", destination_location_id)
                    cmdLocationInsert.Parameters.AddWithValue("@product_id", product_id)
                    cmdLocationInsert.Parameters.AddWithValue("@quantity", quantity)
                    cmdLocationInsert.Parameters.AddWithValue("@c1", c1)
                    cmdLocationInsert.Parameters.AddWithValue("@c2", c2)
                    cmdLocationInsert.Parameters.AddWithValue("@c3", c3)
                    cmdLocationInsert.Parameters.AddWithValue("@c4", c4)
                    cmdLocationInsert.Parameters.AddWithValue("@c5", c5)
                    cmdLocationInsert.Parameters.AddWithValue("@c6", c6)
                Else
                    cmdLocationInsert.CommandText = "UPDATE `product_location` SET `quantity` = (quantity + @quantity), `date_updated` = NOW() WHERE location_id = @location_id AND product_id = @product_id;"
                    cmdLocationInsert.Parameters.AddWithValue("@location_id", destination_location_id)
                    cmdLocationInsert.Parameters.AddWithValue("@product_id", product_id)
                    cmdLocationInsert.Parameters.AddWithValue("@quantity", quantity)
                End If
                _InsertUpdateData(cmdLocationInsert)
                'b) Should increase Stock Count (qty_onhand).
                NewQTy = quantity
                ' A move type 1 increase is logged as a positive quantity, with c1 passed through
                ' and c2 to c6 left at their defaults.
                _AddStockMove(MDIParent1.UserID_lbl.Text, product_id, source_location_id, destination_location_id, status_id, move_type, source_id, NewQTy, comments, c1)

                '2. Stock(Internal) Move
            ElseIf move_type = 2 Then
                'a) If move from Receiving Stock Location to Stock Location (once received in).
                'b) Do not change Stock Count (qty_onhand).
                'c) If move from Receiving Stock Location to Stock Location which was created previously ???
                ' == should deduct from Receiving Stock Location Stock Count (qty_onhand) in product_location (row should be able).
                ' == should add record to the incoming Stock Location (a row should be added).

                cmdLocationInsert.CommandText = "UPDATE product_location SET quantity = (quantity - @quantity) WHERE product_id = @product_id AND location_id = @location_id"
                ' Move type 2 first deducts from the source row. If the source has no row, the
                ' UPDATE matches nothing, no row is created, and the negative move is still
                ' logged.
                cmdLocationInsert.Parameters.AddWithValue("@location_id", source_location_id)
                cmdLocationInsert.Parameters.AddWithValue("@product_id", product_id)
                cmdLocationInsert.Parameters.AddWithValue("@quantity", quantity)
                _InsertUpdateData(cmdLocationInsert)
                NewQTy = quantity * -1
                _AddStockMove(MDIParent1.UserID_lbl.Text, product_id, source_location_id, destination_location_id,
                              status_id, move_type, source_id, NewQTy, comments)

                ' adding to destination_location_id

                cmdFindLocation.CommandText = "SELECT * FROM product_location WHERE product_id = @product_id AND location_id = @location_id"
                cmdFindLocation.Parameters.AddWithValue("@product_id", product_id)
                cmdFindLocation.Parameters.AddWithValue("@location_id", destination_location_id)
                Dim dataset1 = _GetDataSet(cmdFindLocation, "ds1")
                Dim numrows As Integer = dataset1.Tables(0).Rows.Count
                cmdLocationInsert.Parameters.Clear()
                If numrows <= 0 Then
                    cmdLocationInsert.CommandText = "INSERT INTO `product_location` (`location_id`, `product_id`, `quantity`, `date_creation`) VALUES (@location_id, @product_id, @quantity, NOW());"
                    cmdLocationInsert.Parameters.AddWithValue("@location_id", destination_location_id)
                    cmdLocationInsert.Parameters.AddWithValue("@product_id", product_id)
                    cmdLocationInsert.Parameters.AddWithValue("@quantity", quantity)
                Else
                    cmdLocationInsert.CommandText = "UPDATE product_location SET quantity = (quantity + @quantity) WHERE product_id = @product_id AND location_id = @location_id"
                    cmdLocationInsert.Parameters.AddWithValue("@location_id", destination_location_id)
                    cmdLocationInsert.Parameters.AddWithValue("@product_id", product_id)
                    cmdLocationInsert.Parameters.AddWithValue("@quantity", quantity)
                End If
                _InsertUpdateData(cmdLocationInsert)
                'b) Do not change Stock Count (qty_onhand).
                NewQTy = quantity
                ' The location arguments are swapped for this second row, so the destination
                ' appears as its source_location_id alongside the positive quantity.
                _AddStockMove(MDIParent1.UserID_lbl.Text, product_id, destination_location_id, source_location_id, status_id, move_type, source_id, NewQTy, comments)

            Else
                '3. Stock Decrease
                If move_type = 3 Then
                    ' Move type 3 works on the source location rather than the destination.
                    cmdFindLocation.CommandText = "SELECT * FROM product_location WHERE product_id = @product_id AND location_id = @location_id"
                    cmdFindLocation.Parameters.AddWithValue("@product_id", product_id)
                    cmdFindLocation.Parameters.AddWithValue("@location_id", source_location_id)
                    Dim dataset1 = _GetDataSet(cmdFindLocation, "ds1")
                    Dim numrows As Integer = dataset1.Tables(0).Rows.Count
                    If numrows <= 0 Then
                        cmdLocationInsert.CommandText = "INSERT INTO `product_location` " &
                    "(`location_id`, `product_id`, `quantity`, `date_creation`) VALUES " &
                    "(@location_id, @product_id, @quantity, NOW());"
                        cmdLocationInsert.Parameters.AddWithValue("@location_id", source_location_id)
                        cmdLocationInsert.Parameters.AddWithValue("@product_id", product_id)
                        cmdLocationInsert.Parameters.AddWithValue("@quantity", 0)
                    Else
                        cmdLocationInsert.CommandText = "UPDATE product_location SET quantity = (quantity - @quantity) WHERE product_id = @product_id AND location_id = @location_id;"
                        cmdLocationInsert.Parameters.AddWithValue("@location_id", source_location_id)
                        cmdLocationInsert.Parameters.AddWithValue("@product_id", product_id)
                        cmdLocationInsert.Parameters.AddWithValue("@quantity", quantity)
                    End If
                    _InsertUpdateData(cmdLocationInsert)
                    NewQTy = quantity * -1
                    _AddStockMove(MDIParent1.UserID_lbl.Text, product_id, source_location_id, destination_location_id, status_id, move_type, source_id, NewQTy, comments, c1)

                Else
                    '4. Stock Count Update
                    If move_type = 4 Then
                        'a) Sets new qty_onhand as Stock Count (1).
                        'b) Finds difference between new count value and existing value to show in Stock Moves record.
                        cmdFindLocation.CommandText = "SELECT * FROM product_location WHERE product_id = @product_id AND location_id = @location_id"
                        cmdFindLocation.Parameters.AddWithValue("@product_id", product_id)
                        cmdFindLocation.Parameters.AddWithValue("@location_id", destination_location_id)
                        Dim dataset1 = _GetDataSet(cmdFindLocation, "ds1")
                        Dim numrows As Integer = dataset1.Tables(0).Rows.Count

                        ' Starting at 0 means a missing row logs the whole counted amount as the
                        ' change.
                        Dim count_before = 0
                        If numrows <= 0 Then
                            cmdLocationInsert.CommandText = "INSERT INTO `product_location` " &
                    "(`location_id`, `product_id`, `quantity`, `date_creation`) VALUES " &
                    "(@location_id, @product_id, @quantity, NOW());"
                            cmdLocationInsert.Parameters.AddWithValue("@location_id", destination_location_id)
                            cmdLocationInsert.Parameters.AddWithValue("@product_id", product_id)
                            cmdLocationInsert.Parameters.AddWithValue("@quantity", quantity)
                        Else
                            count_before = dataset1.Tables(0).Rows(0)("quantity")
                            cmdLocationInsert.CommandText = "UPDATE `product_location` SET `quantity` = @quantity, `date_updated` = NOW() WHERE location_id = @location_id AND product_id = @product_id;"
                            cmdLocationInsert.Parameters.AddWithValue("@location_id", destination_location_id)
                            cmdLocationInsert.Parameters.AddWithValue("@product_id", product_id)
                            cmdLocationInsert.Parameters.AddWithValue("@quantity", quantity)
                        End If
                        _InsertUpdateData(cmdLocationInsert)

                        ' For example, a row at 7 counted as 10 logs +3, and counted as 4 logs -3.
                        NewQTy = (quantity - count_before)
                        _AddStockMove(MDIParent1.UserID_lbl.Text, product_id, source_location_id, destination_location_id, status_id, move_type, source_id, NewQTy, comments)

                    Else
                        ' 5. Assembly
                        If move_type = 5 Then
                            ' column 1 is not important
                            'a) Should increase Assembly Stock Location Stock Count (qty_onhand).
                            'b) Should increase Stock Count (qty_onhand).
                            'c) Use sproc sp_BillOfWorksProducts_Create to check BOM requirements.
                            cmdFindLocation.CommandText = "SELECT * FROM product_location WHERE product_id = @product_id AND location_id = @location_id"
                            cmdFindLocation.Parameters.AddWithValue("@product_id", product_id)
                            cmdFindLocation.Parameters.AddWithValue("@location_id", destination_location_id)
                            Dim dataset1 = _GetDataSet(cmdFindLocation, "ds1")
                            Dim numrows As Integer = dataset1.Tables(0).Rows.Count
                            If numrows <= 0 Then
                                cmdLocationInsert.CommandText = "INSERT INTO `product_location` " &
                "(`location_id`, `product_id`, `quantity`, `date_creation`) VALUES " &
                "(@location_id, @product_id, @quantity, NOW());"
                                cmdLocationInsert.Parameters.AddWithValue("@location_id", destination_location_id)
                                cmdLocationInsert.Parameters.AddWithValue("@product_id", product_id)
                                cmdLocationInsert.Parameters.AddWithValue("@quantity", quantity)
                            Else
                                cmdLocationInsert.CommandText = "UPDATE `product_location` SET `quantity` = (quantity + @quantity), `date_updated` = NOW() WHERE location_id = @location_id AND product_id = @product_id;"
                                cmdLocationInsert.Parameters.AddWithValue("@location_id", destination_location_id)
                                cmdLocationInsert.Parameters.AddWithValue("@product_id", product_id)
                                cmdLocationInsert.Parameters.AddWithValue("@quantity", quantity)
                            End If
                            _InsertUpdateData(cmdLocationInsert)
                            'b) Should increase Stock Count (qty_onhand).
                            NewQTy = quantity
                            _AddStockMove(MDIParent1.UserID_lbl.Text, product_id, source_location_id, destination_location_id, status_id, move_type, source_id, NewQTy, comments, c1)

                        Else
                            ' Move type 6 repeats the move type 2 transfer pattern. Its first log
                            ' row gets no c1, and its second log row does.
                            If move_type = 6 Then
                                cmdLocationInsert.CommandText = "UPDATE product_location SET quantity = (quantity - @quantity) WHERE product_id = @product_id AND location_id = @location_id"
                                cmdLocationInsert.Parameters.AddWithValue("@location_id", source_location_id)
                                cmdLocationInsert.Parameters.AddWithValue("@product_id", product_id)
                                cmdLocationInsert.Parameters.AddWithValue("@quantity", quantity)
                                _InsertUpdateData(cmdLocationInsert)
                                NewQTy = quantity * -1
                                _AddStockMove(MDIParent1.UserID_lbl.Text, product_id, source_location_id, destination_location_id, status_id, move_type, source_id, NewQTy, comments)

                                cmdFindLocation.CommandText = "SELECT * FROM product_location WHERE product_id = @product_id AND location_id = @location_id"
                                cmdFindLocation.Parameters.AddWithValue("@product_id", product_id)
                                cmdFindLocation.Parameters.AddWithValue("@location_id", destination_location_id)
                                Dim dataset1 = _GetDataSet(cmdFindLocation, "ds1")
                                Dim numrows As Integer = dataset1.Tables(0).Rows.Count
                                cmdLocationInsert.Parameters.Clear()
                                If numrows <= 0 Then
                                    cmdLocationInsert.CommandText = "INSERT INTO `product_location` (`location_id`, `product_id`, `quantity`, `date_creation`) VALUES (@location_id, @product_id, @quantity, NOW());"
                                    cmdLocationInsert.Parameters.AddWithValue("@location_id", destination_location_id)
                                    cmdLocationInsert.Parameters.AddWithValue("@product_id", product_id)
                                    cmdLocationInsert.Parameters.AddWithValue("@quantity", quantity)
                                Else
                                    cmdLocationInsert.CommandText = "UPDATE product_location SET quantity = (quantity + @quantity) WHERE product_id = @product_id AND location_id = @location_id"
                                    cmdLocationInsert.Parameters.AddWithValue("@location_id", destination_location_id)
                                    cmdLocationInsert.Parameters.AddWithValue("@product_id", product_id)
                                    cmdLocationInsert.Parameters.AddWithValue("@quantity", quantity)
                                End If
                                _InsertUpdateData(cmdLocationInsert)
                                'b) Should increase Stock Count (qty_onhand).
                                NewQTy = quantity
                                _AddStockMove(MDIParent1.UserID_lbl.Text, product_id, destination_location_id, source_location_id,
                                      status_id, move_type, source_id, NewQTy, comments, c1)
                            Else
                                ' Move type 7 is the same transfer again, but c1 is passed to both
                                ' log rows.
                                If move_type = 7 Then
                                    cmdLocationInsert.CommandText = "UPDATE product_location SET quantity = (quantity - @quantity) WHERE product_id = @product_id AND location_id = @location_id"
                                    cmdLocationInsert.Parameters.AddWithValue("@location_id", source_location_id)
                                    cmdLocationInsert.Parameters.AddWithValue("@product_id", product_id)
                                    cmdLocationInsert.Parameters.AddWithValue("@quantity", quantity)
                                    _InsertUpdateData(cmdLocationInsert)
                                    NewQTy = quantity * -1
                                    _AddStockMove(MDIParent1.UserID_lbl.Text, product_id, source_location_id, destination_location_id, status_id, move_type, source_id, NewQTy, comments, c1)

                                    cmdFindLocation.CommandText = "SELECT * FROM product_location WHERE product_id = @product_id AND location_id = @location_id"
                                    cmdFindLocation.Parameters.AddWithValue("@product_id", product_id)
                                    cmdFindLocation.Parameters.AddWithValue("@location_id", destination_location_id)
                                    Dim dataset1 = _GetDataSet(cmdFindLocation, "ds1")
                                    Dim numrows As Integer = dataset1.Tables(0).Rows.Count
                                    cmdLocationInsert.Parameters.Clear()
                                    If numrows <= 0 Then
                                        cmdLocationInsert.CommandText = "INSERT INTO `product_location` (`location_id`, `product_id`, `quantity`, `date_creation`) VALUES (@location_id, @product_id, @quantity, NOW());"
                                        cmdLocationInsert.Parameters.AddWithValue("@location_id", destination_location_id)
                                        cmdLocationInsert.Parameters.AddWithValue("@product_id", product_id)
                                        cmdLocationInsert.Parameters.AddWithValue("@quantity", quantity)
                                    Else
                                        cmdLocationInsert.CommandText = "UPDATE product_location SET quantity = (quantity + @quantity) WHERE product_id = @product_id AND location_id = @location_id"
                                        cmdLocationInsert.Parameters.AddWithValue("@location_id", destination_location_id)
                                        cmdLocationInsert.Parameters.AddWithValue("@product_id", product_id)
                                        cmdLocationInsert.Parameters.AddWithValue("@quantity", quantity)
                                    End If
                                    _InsertUpdateData(cmdLocationInsert)
                                    'b) Should increase Stock Count (qty_onhand).
                                    NewQTy = quantity
                                    _AddStockMove(MDIParent1.UserID_lbl.Text, product_id, destination_location_id, source_location_id,
                                      status_id, move_type, source_id, NewQTy, comments, c1)
                                Else
                                    If move_type = 8 Then

                                        ' Move type 8 mirrors move type 3: it decreases the source
                                        ' row, or creates it at 0 if missing, and logs the
                                        ' negative quantity with c1.
                                        cmdFindLocation.CommandText = "SELECT * FROM product_location WHERE product_id = @product_id AND location_id = @location_id"
                                        cmdFindLocation.Parameters.AddWithValue("@product_id", product_id)
                                        cmdFindLocation.Parameters.AddWithValue("@location_id", source_location_id)
                                        Dim dataset1 = _GetDataSet(cmdFindLocation, "ds1")
                                        Dim numrows As Integer = dataset1.Tables(0).Rows.Count
                                        If numrows <= 0 Then
                                            cmdLocationInsert.CommandText = "INSERT INTO `product_location` " &
                    "(`location_id`, `product_id`, `quantity`, `date_creation`) VALUES " &
                    "(@location_id, @product_id, @quantity, NOW());"
                                            cmdLocationInsert.Parameters.AddWithValue("@location_id", source_location_id)
                                            cmdLocationInsert.Parameters.AddWithValue("@product_id", product_id)
                                            cmdLocationInsert.Parameters.AddWithValue("@quantity", 0)
                                        Else
                                            cmdLocationInsert.CommandText = "UPDATE product_location SET quantity = (quantity - @quantity) WHERE product_id = @product_id AND location_id = @location_id;"
                                            cmdLocationInsert.Parameters.AddWithValue("@location_id", source_location_id)
                                            cmdLocationInsert.Parameters.AddWithValue("@product_id", product_id)
                                            cmdLocationInsert.Parameters.AddWithValue("@quantity", quantity)
                                        End If
                                        _InsertUpdateData(cmdLocationInsert)
                                        NewQTy = quantity * -1
                                        _AddStockMove(MDIParent1.UserID_lbl.Text, product_id, source_location_id, destination_location_id, status_id, move_type, source_id, NewQTy, comments, c1)

                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            ' This is also reached when no branch matched, so True does not by itself mean any
            ' stock changed.
            Return True

        Catch ex As Exception
            ' No message is shown and the exception is discarded. Writes and log rows made before
            ' the failure remain.
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Writes one stock_move row describing a movement, along with a running balance read just
    ''' before the insert. Callers run their location writes first, so the balance reflects the
    ''' stock after the move. c1 to c6 are optional and default to "0.00". user_id, source and
    ''' comments are stored as passed.
    ''' </summary>
    Public Function _AddStockMove(user_id, product_id, source_location_id, destination_location_id,
                                        status_id, move_type_id, source, quantity, comments,
                                         Optional c1 = "0.00",
                                               Optional c2 = "0.00",
                                               Optional c3 = "0.00",
                                               Optional c4 = "0.00",
                                               Optional c5 = "0.00",
                                               Optional c6 = "0.00") As Boolean
        Dim cmd As New MySqlCommand
        Dim cmdBal As New MySqlCommand

        ' The balance is the product's quantity summed over view rows filtered by fixed warehouse
        ' type, location type and warehouse id lists. Changing those lists changes every balance
        ' written from now on.
        cmdBal.CommandText = "SELECT	sum( `pi_x6`.`quantity` ) FROM	
                                `mu_v_product_to_location` `pi_x6` 
                                WHERE `pi_x6`.`warehouse_type_id` = 1 
                                AND `pi_x6`.`location_type_id` IN ( 1, 6 ) 
                                AND `pi_x6`.`warehouse_id` IN ( 1, 3, 4 ) 
                                AND `pi_x6`.`product_id` = @product_id"
        cmdBal.Parameters.AddWithValue("@product_id", product_id)
        Dim balance As String
        ' The balance query runs outside the Try, so an exception here reaches the caller instead
        ' of the message box. The scalar is kept as a String and bound as such.
        balance = _execScalar(cmdBal)
        Try
            ' date_created is set by the database clock through NOW(), not by the client.
            cmd.CommandText = "INSERT INTO `stock_move` " &
            "(`user_id`, `product_id`, `source_location_id`, `destination_location_id`, `status_id`, `move_type_id`, `source`, " &
            "`quantity`, `balance`, `c1`, `c2`, `c3`, `c4`, `c5`, `c6`, `date_created`, `comments`) VALUES " &
            "(@user_id, @product_id, @source_location_id, @destination_location_id, @status_id, @move_type_id, @source, " &
            "@quantity, @balance, @c1, @c2, @c3, @c4, @c5, @c6, NOW(), @comments);"

            cmd.Parameters.AddWithValue("@user_id", user_id)
            cmd.Parameters.AddWithValue("@product_id", product_id)
            cmd.Parameters.AddWithValue("@source_location_id", source_location_id)
            cmd.Parameters.AddWithValue("@destination_location_id", destination_location_id)
            cmd.Parameters.AddWithValue("@status_id", status_id)
            cmd.Parameters.AddWithValue("@move_type_id", move_type_id)
            cmd.Parameters.AddWithValue("@source", source)
            cmd.Parameters.AddWithValue("@quantity", quantity)
            cmd.Parameters.AddWithValue("@balance", balance)
            cmd.Parameters.AddWithValue("@comments", comments)
            cmd.Parameters.AddWithValue("@c1", c1)
            cmd.Parameters.AddWithValue("@c2", c2)
            cmd.Parameters.AddWithValue("@c3", c3)
            cmd.Parameters.AddWithValue("@c4", c4)
            cmd.Parameters.AddWithValue("@c5", c5)
            cmd.Parameters.AddWithValue("@c6", c6)
            ' The helper's return value is not checked. True means only that no exception was
            ' thrown.
            _InsertUpdateData(cmd)
            Return True
        Catch ex As Exception
            ' Failures are shown to the user and reported as False. Most callers in this module
            ' ignore that value.
            MsgBox(ex.Message & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "Error")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Records a quantity held against one sale-order line, stamped with the current user from the
    ''' main form's label. It changes no stock counts and returns whatever _InsertUpdateData
    ''' returns.
    ''' </summary>
    Public Function _AddItemOnHold(product_id, sale_order_id, sale_order_detail_id, quantity) As Boolean
        Dim cmd As New MySqlCommand

        cmd.CommandText = "INSERT INTO `product_ohold` " &
            "(`sale_order_detail_id`, `sale_order_id`, `product_id`, `qty_onhold`, `user_id`, `date_created`) VALUES ( " &
            "@sale_order_detail_id, @sale_order_id, @product_id, @quantity, @user_id, NOW());"
        cmd.Parameters.AddWithValue("@sale_order_detail_id", sale_order_detail_id)
        cmd.Parameters.AddWithValue("@sale_order_id", sale_order_id)
        cmd.Parameters.AddWithValue("@product_id", product_id)
        cmd.Parameters.AddWithValue("@quantity", quantity)
        cmd.Parameters.AddWithValue("@user_id", MDIParent1.UserID_lbl.Text)

        Return _InsertUpdateData(cmd)
    End Function
    ''' <summary>
    ''' Deletes every hold row matching the sale-order line, order and product, and returns the
    ''' helper's result. The quantity argument is not used in the statement, so matching holds are
    ''' removed whatever amount they hold.
    ''' </summary>
    Public Function _ClearItemOnHold(product_id, sale_order_id, sale_order_detail_id, quantity) As Boolean
        Dim cmd As New MySqlCommand

        cmd.CommandText = "DELETE FROM  `product_ohold` WHERE `sale_order_detail_id` = @sale_order_detail_id  AND `sale_order_id` = @sale_order_id AND `product_id` = @product_id"
        cmd.Parameters.AddWithValue("@sale_order_detail_id", sale_order_detail_id)
        cmd.Parameters.AddWithValue("@sale_order_id", sale_order_id)
        cmd.Parameters.AddWithValue("@product_id", product_id)
        Return _InsertUpdateData(cmd)
    End Function
    ''' <summary>
    ''' Applies a move straight to product.qty_onhand and product_location, then logs it. For move
    ''' types 1 to 5, fixed location ids replace the caller's source_location_id and the default
    ''' destination. It has no Try block, so an exception stops the remaining steps and reaches the
    ''' caller.
    ''' </summary>
    Public Sub _NewProductStockUpdate(product_id, quantity, move_type, sale_order_id, comments, source_location_id)
        Dim cmdL As New MySqlCommand
        Dim cmdPl As New MySqlCommand
        ' This default destination, together with the caller's source, is kept only when move_type
        ' is outside 1 to 5. In that case both commands have no text.
        Dim dest_location_id = 18
        Dim status_id = 2
        ' Stock Increase
        If move_type = 1 Then
            cmdL.CommandText = "UPDATE product SET qty_onhand = (qty_onhand + @quantity) WHERE product_id = @product_id"
            ' Parameters are ByVal by default in VB, so this reassignment affects only the values
            ' used below, not the caller's variable.
            source_location_id = 19
            dest_location_id = 1
            cmdPl.CommandText = "UPDATE product_location SET quantity = (quantity + @quantity) WHERE product_id = @product_id AND location_id = @location_id"
            ' Stock Move
        ElseIf move_type = 2 Then
            cmdL.CommandText = "UPDATE product SET qty_onhand = (qty_onhand + @quantity) WHERE product_id = @product_id"
            source_location_id = 19
            dest_location_id = 1
            cmdPl.CommandText = "UPDATE product_location SET quantity = (quantity + CASE WHEN location_id = @location_id THEN @quantity ELSE -@quantity END) WHERE product_id = @product_id AND location_id IN (@source_location_id, @location_id)"
            ' Stock Decrease
        ElseIf move_type = 3 Then
            cmdL.CommandText = "UPDATE product SET qty_onhand = (qty_onhand - @quantity) WHERE product_id = @product_id"
            source_location_id = 1
            dest_location_id = 18
            cmdPl.CommandText = "UPDATE product_location SET quantity = (quantity - @quantity) WHERE product_id = @product_id AND location_id = @source_location_id"
            ' Stock Count Update
        ElseIf move_type = 4 Then
            cmdL.CommandText = "UPDATE product SET qty_onhand = @quantity WHERE product_id = @product_id"
            source_location_id = 1
            dest_location_id = 1
            cmdPl.CommandText = "UPDATE product_location SET quantity = @quantity WHERE product_id = @product_id AND location_id = @location_id"
            ' Assembly/Dismantle
        ElseIf move_type = 5 Then
            cmdL.CommandText = "UPDATE product SET qty_onhand = (qty_onhand + @quantity) WHERE product_id = @product_id"
            source_location_id = 1
            dest_location_id = 1
            cmdPl.CommandText = "UPDATE product_location SET quantity = (quantity + @quantity) WHERE product_id = @product_id AND location_id = @location_id"

        End If
        cmdL.Parameters.AddWithValue("@quantity", quantity)
        cmdL.Parameters.AddWithValue("@product_id", product_id)
        cmdPl.Parameters.AddWithValue("@quantity", quantity)
        cmdPl.Parameters.AddWithValue("@product_id", product_id)
        ' Both location parameters are always added, even for statements that reference only one
        ' of them, so that every branch shares this setup.
        cmdPl.Parameters.AddWithValue("@source_location_id", source_location_id)
        cmdPl.Parameters.AddWithValue("@location_id", dest_location_id)
        ' The product counter is written before the location row. A failure in the location write
        ' leaves the counter change in place.
        _InsertUpdateData(cmdL)
        _InsertUpdateData(cmdPl)
        ' The sale order id is stored in the stock_move source column.
        _AddStockMove(MDIParent1.UserID_lbl.Text, product_id, source_location_id, dest_location_id, status_id, move_type, sale_order_id, quantity, comments)
    End Sub
    ''' <summary>
    ''' Resets inv_new to 0 on every product row, because the statement has no WHERE clause.
    ''' </summary>
    Public Sub _CleanFreeColumn()
        Dim cmdPl As New MySqlCommand

        cmdPl.CommandText = "UPDATE product SET inv_new = 0;"
        _InsertUpdateData(cmdPl)

    End Sub
    ''' <summary>
    ''' Stores an invoice number and amount on one purchase-order line. No cost or average is
    ''' computed here.
    ''' </summary>
    Public Sub _cost_Avg_Update_Int(purchase_order_detail_id, invoice_nbr, invoice_amount)
        Dim cmd As New MySqlCommand

        cmd.CommandText = "UPDATE purchase_order_detail SET invoice_amount = @invoice_amount, invoice_nbr = @invoice_nbr WHERE purchase_order_detail_id = @purchase_order_detail_id"
        cmd.Parameters.AddWithValue("@invoice_amount", invoice_amount)
        cmd.Parameters.AddWithValue("@invoice_nbr", invoice_nbr)
        cmd.Parameters.AddWithValue("@purchase_order_detail_id", purchase_order_detail_id)
        _InsertUpdateData(cmd)
    End Sub

End Module
