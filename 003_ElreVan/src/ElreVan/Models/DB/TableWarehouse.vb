Namespace ElreVan.Models.DB
    ''' <summary>
    ''' The sender's warehouse row (table warehouse) that the carrier classes read.
    ''' </summary>
    Public Class TableWarehouse
        Public Property address_1 As String
        Public Property address_2 As String
        Public Property comments_reference As String
        Public Property contact_name As String
        Public Property contact_phone As String

        Public Sub New(dt As DataTable)
            ' As in RequiredCarriersProps, only the first row is read through Col: a missing
            ' column leaves its property Nothing, a null value gives an empty string, and an empty
            ' table throws.
            Dim row As DataRow = dt.Rows(0)
            address_1 = RequiredCarriersProps.Col(row, "address_1")
            address_2 = RequiredCarriersProps.Col(row, "address_2")
            comments_reference = RequiredCarriersProps.Col(row, "comments_reference")
            contact_name = RequiredCarriersProps.Col(row, "contact_name")
            contact_phone = RequiredCarriersProps.Col(row, "contact_phone")
        End Sub
    End Class
End Namespace
