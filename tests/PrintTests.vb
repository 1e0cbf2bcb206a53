' Printing a grid through clsReportFormat.DoPrint and frmPreview on the CUPS PDF queue; the
' printed PDF is read back with pdftotext.
Public Class PrintTests

    Private Shared Function PrintedText(ByVal f As clsReportFormat, ByVal vs As PSFlexGrid) As String
        Dim dir As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Dim before As New List(Of String)
        If IO.Directory.Exists(dir) Then before.AddRange(IO.Directory.GetFiles(dir, "*.pdf"))
        f.DoPrint(vs, False)
        For i As Integer = 1 To 120
            Threading.Thread.Sleep(250)
            If Not IO.Directory.Exists(dir) Then Continue For
            For Each pdf As String In IO.Directory.GetFiles(dir, "*.pdf")
                If before.Contains(pdf) Then Continue For
                Threading.Thread.Sleep(1000)
                Dim p As Process = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & pdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                Dim text As String = p.StandardOutput.ReadToEnd()
                p.WaitForExit()
                Return text
            Next
        Next
        Throw New TimeoutException("no PDF was printed")
    End Function

    Private Shared Function PrintableFormat(ByVal Rows As Integer, ByRef vs As PSFlexGrid) As clsReportFormat
        Dim f As clsReportFormat = FormatStoreTests.NewFormat("打印", "")
        f.Report.PageSetup.PageHeader = "[#T]"
        AddHandler f.TranslateSymbol, Sub(sender As Object, e As TranslateSymbolEventArgs)
                                          If e.Symbol = "#T" Then e.Result = "月度报表"
                                      End Sub
        vs = New PSFlexGrid
        f.SetupFlex(vs)
        vs.Rows.Count = vs.Rows.Fixed + Rows
        For r As Integer = 1 To Rows
            vs.Rows(r)("Name") = "item" & r
            vs.Rows(r)("Qty") = r * 10
            vs.Rows(r)("Done") = r Mod 2 = 0
        Next
        Return f
    End Function

    <Fact>
    Public Sub PrintsTheGridWithHeaderAndFooterOnOnePage()
        Dim vs As PSFlexGrid = Nothing
        Dim text As String = PrintedText(PrintableFormat(3, vs), vs)
        Assert.Contains("月度报表", text)
        Assert.Contains("item3", text)
        Assert.Contains("30", text)
        Assert.Contains("第1页 共1页", text)
        Assert.DoesNotContain("[", text)
        ' The Boolean column prints as check boxes, not as words.
        Assert.DoesNotContain("True", text)
        Assert.DoesNotContain("False", text)
    End Sub

    <Fact>
    Public Sub LongGridsRepeatTheHeadingsOnEveryPage()
        Dim vs As PSFlexGrid = Nothing
        Dim pages As String() = PrintedText(PrintableFormat(120, vs), vs).Split(ChrW(12)).Where(Function(p) Trim(p) <> "").ToArray
        Assert.True(pages.Length > 1)
        For i As Integer = 0 To pages.Length - 1
            Assert.Contains("第" & (i + 1) & "页 共" & pages.Length & "页", pages(i))
            Assert.Contains("名称", pages(i))
        Next
        Assert.Contains("item120", pages(pages.Length - 1))
    End Sub

    <Fact>
    Public Sub AnEmptyGridIsNotPrinted()
        Dim vs As PSFlexGrid = Nothing
        Dim f As clsReportFormat = PrintableFormat(0, vs)
        Using w As New MessageBoxWatcher
            f.DoPrint(vs, True)
            Assert.Equal(New String() {"没有需要打印的内容。"}, w.Texts.ToArray)
        End Using
    End Sub
End Class
