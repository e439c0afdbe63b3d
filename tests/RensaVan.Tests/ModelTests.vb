''' <summary>
''' Checks that GetValueForProperty returns the Value of the atblAppInfo row whose Property matches,
''' and an empty string when no row matches.
''' </summary>
Public Class ModelTests

    <Fact>
    Public Sub GetValueForPropertyFindsTheRowOrGivesEmpty()
        Dim ds As New DataSet
        Dim dt As DataTable = ds.Tables.Add("atblAppInfo")
        dt.Columns.Add("Property")
        dt.Columns.Add("Value")
        dt.Rows.Add("Version", "3")
        Assert.Equal("3", GetValueForProperty(ds, "Version"))
        Assert.Equal("", GetValueForProperty(ds, "Missing"))
    End Sub

End Class
