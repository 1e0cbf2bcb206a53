' The report form as a host opens it.
Public Class ReportFormTests
    <Fact>
    Public Sub ClassReportFormOpensWithItsControls()
        Using f As New ClassReportForm
            f.Show()
            GridTests.Pump()
            Assert.Equal(5, f.Controls.Count)
            Assert.True(f.C1FlexGrid1.Visible)
            Assert.Equal(10, f.C1FlexGrid1.Cols.Count)
            Assert.Equal("C1Combo1", f.C1Combo1.Text)
            f.Close()
        End Using
    End Sub
End Class
