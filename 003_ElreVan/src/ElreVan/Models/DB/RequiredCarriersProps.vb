Namespace ElreVan.Models.DB
    ''' <summary>
    ''' The order data that the carrier classes read, taken from the first row of the order's table
    ''' (SP_Merch_Get_Shippment_Info), plus the quote settings the shipment forms set.
    ''' </summary>
    Public Class RequiredCarriersProps
        ''' <summary>
        ''' The order fields are all text, read by Col from the first row; each stays Nothing when
        ''' the table lacks its column.
        ''' </summary>
        Public Property sale_order_id As String
        Public Property product_name As String
        Public Property quantity As String
        Public Property weight As String
        Public Property length As String
        Public Property height As String
        Public Property width As String
        Public Property shipping_recipient As String
        Public Property shipping_phone As String
        Public Property shipping_address1 As String
        Public Property shipping_address2 As String
        Public Property shipping_neighborhood As String
        Public Property comments As String

        ''' <summary>
        ''' The constructor never sets these quote settings; they keep 0, False or Nothing until a
        ''' form assigns them.
        ''' </summary>
        Public Property Guides As Integer
        Public Property LabelType As Integer
        Public Property QuoteByZip As Boolean
        Public Property QuoteBlock As Boolean
        Public Property ServiceType As String
        Public Property FinalCarrier As String
        Public Property FinalCarrierId As String
        Public Property AmountQuote As Double
        Public Property UpdateHeader As Integer

        Public Sub New(dt As DataTable)
            ' Only the first row is read and later rows are ignored; a table without rows makes
            ' Rows(0) throw.
            Dim row As DataRow = dt.Rows(0)
            sale_order_id = Col(row, "sale_order_id")
            product_name = Col(row, "product_name")
            quantity = Col(row, "quantity")
            weight = Col(row, "weight")
            length = Col(row, "length")
            height = Col(row, "height")
            width = Col(row, "width")
            shipping_recipient = Col(row, "shipping_recipient")
            shipping_phone = Col(row, "shipping_phone")
            shipping_address1 = Col(row, "shipping_address1")
            shipping_address2 = Col(row, "shipping_address2")
            shipping_neighborhood = Col(row, "shipping_neighborhood")
            comments = Col(row, "comments")
        End Sub

        ''' <summary>
        ''' The column's text; Nothing when the table lacks the column.
        ''' </summary>
        Friend Shared Function Col(row As DataRow, name As String) As String
            ' A present column holding a database null gives an empty string through DBNull's
            ' ToString, while a missing column gives Nothing, so callers can tell the two cases
            ' apart.
            Return If(row.Table.Columns.Contains(name), row(name).ToString, Nothing)
        End Function
    End Class
End Namespace
