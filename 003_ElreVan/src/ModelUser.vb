Module ModelUser
    ''' <summary>
    ''' The signed-in user's row (Tables(0).Rows(0): warehouse_id, warehouse_changestock, printer1...), filled by Loginfrm.
    ''' </summary>
    Public ds_userinfo As DataSet
End Module
