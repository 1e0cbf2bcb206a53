' Printing a grid through clsReportFormat.DoPrint and frmPreview on the CUPS PDF queue; the
' printed PDF is read back with pdftotext.
Public Class PrintTests

    Private Shared Function Run(ByVal Tool As String, ByVal Args As String) As String
        Dim p As Process = Process.Start(New ProcessStartInfo(Tool, Args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' Standard output is read to the end before WaitForExit, so a large output cannot fill the
        ' pipe and stall the child.
        Run = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
    End Function

    ' The file of the PDF that the print makes.
    Private Shared Function PrintedPdf(ByVal f As clsReportFormat, ByVal vs As PSFlexGrid) As String
        ' The folder under the user's profile where the test looks for the queue's PDFs.
        Dim dir As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Dim before As New List(Of String)
        ' Files already there are remembered, so only a PDF made by this print counts.
        If IO.Directory.Exists(dir) Then before.AddRange(IO.Directory.GetFiles(dir, "*.pdf"))
        f.DoPrint(vs, False)
        ' Polls 120 times at 250 ms, about 30 seconds, before giving up.
        For i As Integer = 1 To 120
            Threading.Thread.Sleep(250)
            ' The folder may only appear with the first PDF.
            If Not IO.Directory.Exists(dir) Then Continue For
            For Each pdf As String In IO.Directory.GetFiles(dir, "*.pdf")
                If before.Contains(pdf) Then Continue For
                ' A further second gives the writer time to finish the file before it is read.
                Threading.Thread.Sleep(1000)
                Return pdf
            Next
        Next
        Throw New TimeoutException("no PDF was printed")
    End Function

    Private Shared Function PrintedText(ByVal f As clsReportFormat, ByVal vs As PSFlexGrid) As String
        ' With -layout pdftotext keeps the columns in place, and "-" sends the text to standard
        ' output for Run to return.
        Return Run("pdftotext", "-layout """ & PrintedPdf(f, vs) & """ -")
    End Function

    Private Shared Function PrintableFormat(ByVal Rows As Integer, ByRef vs As PSFlexGrid) As clsReportFormat
        Dim f As clsReportFormat = FormatStoreTests.NewFormat("打印", "")
        f.Report.PageSetup.PageHeader = "[#T]"
        AddHandler f.TranslateSymbol, Sub(sender As Object, e As TranslateSymbolEventArgs)
                                          ' The header's [#T] is filled in through this event; an
                                          ' untranslated symbol would leave the bracket that the
                                          ' first test checks for.
                                          If e.Symbol = "#T" Then e.Result = "月度报表"
                                      End Sub
        vs = New PSFlexGrid
        f.SetupFlex(vs)
        ' The loop starts at 1, so with one fixed row it fills every data row; even rows have Done
        ' True.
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
        Dim f As clsReportFormat = PrintableFormat(3, vs)
        ' Each header line in its own alignment, each run in its own font: a large centred title, a
        ' bold word of one letter (which Mono's RTF reader puts into the run before it), a right-aligned line.
        f.Report.PageSetup.PageHeader = "{\rtf1\ansi\deff0{\fonttbl{\f0 DejaVu Sans;}}\pard\qc\f0\fs40 [#T]\par\pard\ql\fs20 Grade \b A\b0  items\par\pard\qr Right end\par}"
        Dim pdf As String = PrintedPdf(f, vs)
        Dim words As New Dictionary(Of String, Single())
        For Each m As Match In Regex.Matches(Run("pdftotext", "-bbox """ & pdf & """ -"), _
                "xMin=""([\d.]+)"" yMin=""([\d.]+)"" xMax=""([\d.]+)"" yMax=""([\d.]+)"">([^<]*)<")
            ' Each word maps to xMin, yMin, xMax and yMax in points; a word printed twice keeps
            ' its last box.
            words(m.Groups(5).Value) = New Single() {m.Groups(1).Value, m.Groups(2).Value, m.Groups(3).Value, m.Groups(4).Value}
        Next
        ' Places in points; the page's margins in 1/100 inch.
        Dim ps As Printing.PageSettings = f.Report.PageSetup.PageSettings, title As Single() = words("月度报表")
        ' Hundredths of an inch times 0.72 give points, e.g. a margin of 100 is 72 points.
        Dim left As Single = ps.Margins.Left * 0.72F, right As Single = (ps.PaperSize.Width - ps.Margins.Right) * 0.72F
        ' The title's middle must lie within 3 points of the middle between the margins.
        Assert.InRange((title(0) + title(2)) / 2 - (left + right) / 2, -3, 3)
        ' \fs40 against \fs20 is 20 points against 10, so the title's box must be over 1.5 times
        ' as tall as the box of Grade.
        Assert.True(title(3) - title(1) > (words("Grade")(3) - words("Grade")(1)) * 1.5)
        ' The right end of "end" must sit between 3 points inside and 1 point past the right
        ' margin.
        Assert.InRange(words("end")(2) - right, -3, 1)
        Assert.Contains("Bold", Run("pdffonts", """" & pdf & """"))
        Dim text As String = Run("pdftotext", "-layout """ & pdf & """ -")
        Assert.Contains("月度报表", text)
        Assert.Contains("item3", text)
        Assert.Contains("30", text)
        ' The page-number footer for one page of one.
        Assert.Contains("第1页 共1页", text)
        Assert.DoesNotContain("[", text)
        ' The Boolean column prints as check boxes, not as words.
        Assert.DoesNotContain("True", text)
        Assert.DoesNotContain("False", text)
    End Sub

    <Fact>
    Public Sub LongGridsRepeatTheHeadingsOnEveryPage()
        Dim vs As PSFlexGrid = Nothing
        ' pdftotext separates pages with a form feed, ChrW(12); blank pieces such as the one after
        ' the last page are dropped.
        Dim pages As String() = PrintedText(PrintableFormat(120, vs), vs).Split(ChrW(12)).Where(Function(p) Trim(p) <> "").ToArray
        Assert.True(pages.Length > 1)
        For i As Integer = 0 To pages.Length - 1
            ' Every page carries its own number and the same total.
            Assert.Contains("第" & (i + 1) & "页 共" & pages.Length & "页", pages(i))
            Assert.Contains("名称", pages(i))
            ' The plain-text header, on every page.
            Assert.Contains("月度报表", pages(i))
        Next
        Assert.Contains("item120", pages(pages.Length - 1))
    End Sub

    <Fact>
    Public Sub AnEmptyGridIsNotPrinted()
        Dim vs As PSFlexGrid = Nothing
        Dim f As clsReportFormat = PrintableFormat(0, vs)
        Using w As New MessageBoxWatcher
            f.DoPrint(vs, True)
            ' The empty grid gives exactly one message box.
            Assert.Equal(New String() {"没有需要打印的内容。"}, w.Texts.ToArray)
        End Using
    End Sub
End Class
