''' <summary>
''' Checks that DataProvider.ParseResults turns a marked-up server reply into a DataTable, typed
''' column by column, and yields an empty table when the markers or any content between them are
''' missing.
''' </summary>
Public Class WireFormatTests
    <Fact>
    Public Sub ParseResultsReadsRowsOfEveryColumnType()
        Dim reply As String = "<html>([{sot}])" &
            "7([{eoc}])a,b([{eoc}])-3,5([{eoc}])2024-03-05([{eoc}])([{eor}])" &
            "-42([{eoc}])([{eoc}])12.75([{eoc}])1999-12-31([{eoc}])([{eor}])" &
            "([{eot}])</html>"
        ' The type letters map to Long, String, Single and Date, so "-3,5" becomes -3.5F with a
        ' comma decimal.
        Dim t As DataTable = DataProvider.ParseResults("test", reply, "L,S,F,D,S", "id,name,value,day,empty")
        Assert.Equal(2, t.Rows.Count)
        Assert.Equal(7L, t.Rows(0).Item(0))
        Assert.Equal("a,b", t.Rows(0).Item(1))
        Assert.Equal(-3.5F, t.Rows(0).Item(2))
        Assert.Equal(New Date(2024, 3, 5), t.Rows(0).Item(3))
        Assert.Equal(-42L, t.Rows(1).Item(0))
        ' An empty String field comes back as a single space.
        Assert.Equal(" ", t.Rows(1).Item(1))
        Assert.Equal(12.75F, t.Rows(1).Item(2))
        Assert.Equal(New Date(1999, 12, 31), t.Rows(1).Item(3))
    End Sub

    <Fact>
    Public Sub ParseResultsGivesNoRowsWithoutMarkersOrWithNothingBetweenThem()
        ' Plain text without the markers gives no rows.
        Assert.Equal(0, DataProvider.ParseResults("test", "Service Unavailable", "S,S", "Result,ResultMessage").Rows.Count)
        Assert.Equal(0, DataProvider.ParseResults("test", "([{sot}])([{eot}])", "L,S", "CityDistrictID,CityDistrictName").Rows.Count)
    End Sub
End Class
