Imports System.Globalization

''' <summary>The public helpers: recent-time filters, ParseURL, device versions, WF.INI and the column sorter.</summary>
Public Class HelperTests

    <Fact>
    Public Sub RecentFilterNamesAndStartDates()
        ' The name comes from the enum value passed in, and an index outside the enum, such as -1
        ' here, falls back to "Day".
        Assert.Equal("5 Minutes", GetNameFromCboFilterIndex(RECENT_FILTER_TIME.FIVEMINS))
        Assert.Equal("7 Days", GetNameFromCboFilterIndex(RECENT_FILTER_TIME.SEVENDAYS))
        Assert.Equal("Day", GetNameFromCboFilterIndex(-1))
        ' The start date is counted back from Now, so four hours gives a start about 240 minutes
        ' ago; the one-minute margin either side allows for the clock moving between the call and
        ' the check.
        Dim d As Date = ConvertCboFilterIndexToDate(RECENT_FILTER_TIME.FOURHOURS)
        Assert.InRange((Now - d).TotalMinutes, 239.0, 241.0)
        ' An unknown index such as 99 counts back one day, which matches the "Day" name given to
        ' unknown indexes above.
        Assert.InRange((Now - ConvertCboFilterIndexToDate(99)).TotalHours, 23.9, 24.1)
        Assert.Equal(DateTimeKind.Unspecified, UtcNowForDBInsert().Kind)
    End Sub

    <Fact>
    Public Sub ParseURLFindsTheNamedValueOnly()
        Assert.Equal("5", ParseURL("a?id=5&b=2", "id"))
        ' The key lookup ignores case, so "B" finds the b parameter.
        Assert.Equal("2", ParseURL("a?id=5&b=2", "B"))
        ' A path segment with no "?" is also searched.
        Assert.Equal("3.8.1", ParseURL("/app/version=3.8.1", "version"))
        ' The name must match whole: "xid" does not count as "id", and a missing name gives an
        ' empty string, not Nothing.
        Assert.Equal("", ParseURL("a?xid=5", "id"))
    End Sub

    <Fact>
    Public Sub DeviceVersionsParseAndCompareWithTheMinimum()
        Dim v As Version = Nothing
        ' Surrounding spaces and the "-beta" and "+abc" suffixes are dropped, leaving three parts;
        ' a single number or Nothing is rejected.
        Assert.True(TryParseDeviceVersion(" 3.7.28-beta+abc ", v))
        Assert.Equal(New Version(3, 7, 28), v)
        Assert.False(TryParseDeviceVersion("3", v))
        Assert.False(TryParseDeviceVersion(Nothing, v))
        ' Anything at or above 3.7.28 passes, including the two-part "4.0"; one build lower, or
        ' text that does not parse, fails.
        Assert.True(IsDeviceVersionSupported("3.7.28"))
        Assert.True(IsDeviceVersionSupported("4.0"))
        Assert.False(IsDeviceVersionSupported("3.7.27"))
        Assert.False(IsDeviceVersionSupported("junk"))
        Assert.Equal("3.7.28", MinSupportedDeviceVersionString)
    End Sub

    <Fact>
    Public Sub DefaultWiegandReadsWfIniBesideTheProgram()
        ' The file goes in the program's base directory because that is where DEFAULT_WIEGAND
        ' reads it. The Finally deletes it so no other test finds it.
        Dim sFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "WF.INI")
        File.WriteAllText(sFile, "26-bit")
        Try
            Assert.Equal("26-bit", DEFAULT_WIEGAND())
        Finally
            File.Delete(sFile)
        End Try
        Assert.Equal("", DEFAULT_WIEGAND())
    End Sub

    <Fact>
    Public Sub ColumnSorterComparesDatesAsDatesAndTextWithoutCase()
        ' Column 1 holds dates in these rows.
        Dim sorter As New ListViewColumnSorter(New List(Of Integer) From {1})
        Dim a As New ListViewItem(New String() {"b", "2/1/2024"})
        Dim b As New ListViewItem(New String() {"A", "10/1/2023"})
        ' With no sort order set yet, Compare reports the pair as equal.
        Assert.Equal(0, sorter.Compare(a, b))
        sorter.Order = SortOrder.Ascending
        sorter.SortColumn = 1
        Assert.True(sorter.Compare(a, b) > 0)
        sorter.SortColumn = 0
        Assert.True(sorter.Compare(a, b) > 0)
        sorter.Order = SortOrder.Descending
        ' Descending reverses the ascending result for the same column.
        Assert.True(sorter.Compare(a, b) < 0)
        sorter.SortColumn = 1
        Dim c As New ListViewItem(New String() {"c", "Unknown"})
        ' In descending order the dated row sorts after the row reading "Unknown".
        Assert.True(sorter.Compare(a, c) > 0)
    End Sub

End Class
