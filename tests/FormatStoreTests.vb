' Named formats kept in the database (MariaDB standing in for SQL Server).
Public Class FormatStoreTests

    ''' <summary>
    ''' Builds an unsaved format with the shared sample columns; PageSetupTests uses it as well.
    ''' </summary>
    Friend Shared Function NewFormat(ByVal Title As String, ByVal FormatName As String) As clsReportFormat
        Dim f As New clsReportFormat
        f.Title = Title
        f.FormatName = FormatName
        f.InitialColumns(ReportTests.SampleColumns(), False)
        Return f
    End Function

    <Fact>
    Public Sub SaveThenFillValueGivesTheFormatBack()
        ' The GUID in the title means a record left by an earlier run cannot match the title read
        ' back by FillValue.
        Dim title As String = "T" & Guid.NewGuid.ToString("N")
        Dim f As clsReportFormat = NewFormat(title, "月报")
        ReportTests.AddCondition(f.Report, ReportTests.Condition("Qty", Enum_Comparer.EC_Great, 5))
        Assert.True(f.Save())
        Assert.True(f.FormatNo > 0)
        Dim firstNo As Integer = f.FormatNo

        ' Saving again updates the same record.
        f.FormatName = "周报"
        Assert.True(f.Save())
        Assert.Equal(firstNo, f.FormatNo)

        Dim back As New clsReportFormat
        Assert.True(back.FillValue(firstNo))
        Assert.Equal(title, back.Title)
        Assert.Equal("周报", back.FormatName)
        ' The Qty > 5 condition must survive the round trip, and comparing FilterString shows that
        ' it does. WholeModified False means a freshly loaded format counts as unchanged.
        Assert.Equal(f.FilterString(), back.FilterString())
        Assert.False(back.WholeModified)

        ' No record has number -1, so FillValue returns False.
        Assert.False(New clsReportFormat().FillValue(-1))
        ' No title, no save.
        Assert.False(New clsReportFormat().Save())
    End Sub
End Class
