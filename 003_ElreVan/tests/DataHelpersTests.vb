' ModelMain's data helpers against the MariaDB of db/start.sh.
Public Class DataHelpersTests

    Private Shared Function Cmd(sql As String, ParamArray values() As Object) As MySqlCommand
        Dim c As New MySqlCommand(sql)
        For i = 0 To values.Length - 1
            c.Parameters.AddWithValue("@p" & i, values(i))
        Next
        Return c
    End Function

    <Fact>
    Public Sub RowWrittenIsReadBack()
        ' A fresh GUID makes the source unique, so the count reads exactly this row.
        Dim source = "test-" & Guid.NewGuid().ToString("N")
        Assert.True(ModelMain._InsertUpdateData(Cmd("INSERT INTO pcg_request (request_str, source, date_created) VALUES (@p0, @p1, NOW())", "hola", source)))

        Dim dt = ModelMain._GetDataTable(Cmd("SELECT request_str FROM pcg_request WHERE source = @p0", source))
        Assert.Equal("hola", dt.Rows(0)("request_str").ToString())
        ' _execScalar returns its value as text: a COUNT of 1 gives "1".
        Assert.Equal("1", ModelMain._execScalar(Cmd("SELECT COUNT(*) FROM pcg_request WHERE source = @p0", source)))
    End Sub

    <Fact>
    Public Sub NoRowsGivesNothingAndZero()
        Dim missing = "none-" & Guid.NewGuid().ToString("N")
        ' With no rows, _GetDataTable gives Nothing rather than an empty table, and _execScalar
        ' gives "0".
        Assert.Null(ModelMain._GetDataTable(Cmd("SELECT id FROM pcg_request WHERE source = @p0", missing)))
        Assert.Equal("0", ModelMain._execScalar(Cmd("SELECT id FROM pcg_request WHERE source = @p0", missing)))
    End Sub

    <Fact>
    Public Sub UpdateMatchingNothingIsFalse()
        ' An update that changes no row returns False.
        Assert.False(ModelMain._InsertUpdateData(Cmd("UPDATE pcg_request SET response_str = 'x' WHERE source = @p0", "none-" & Guid.NewGuid().ToString("N"))))
    End Sub
End Class
