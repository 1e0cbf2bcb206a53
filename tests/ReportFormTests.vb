' The report form as a host opens it.
Public Class ReportFormTests
    <Fact>
    Public Sub ClassReportFormOpensWithItsControls()
        Using f As New ClassReportForm
            f.Show()
            GridTests.Pump()
            ' Show and GridTests.Pump run before the checks, so they see the displayed form; a
            ' name that finds no control gives Nothing and fails at grid.Visible.
            Assert.Equal(5, f.Controls.Count)
            Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = f.Controls("C1FlexGrid1")
            Assert.True(grid.Visible)
            Assert.Equal(10, grid.Cols.Count)
            Assert.Equal("C1Combo1", f.Controls("C1Combo1").Text)
            f.Close()
        End Using
    End Sub
End Class
