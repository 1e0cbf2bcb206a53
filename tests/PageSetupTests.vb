' The page setup dialog through clsReportFormat.DoPageSetup, and a grid laid out by the format.
Public Class PageSetupTests

    ' Runs each step on the form of its type (or its title) once it is on top. A step runs from the
    ' form's message queue, not inside Tick, so the Timer goes on driving the dialogs it opens.
    Private Class Driver
        Implements IDisposable
        Private ReadOnly mSteps As New Queue(Of KeyValuePair(Of String, Action(Of Form)))
        Private WithEvents mTimer As New Timer With {.Interval = 100}

        Public Sub New(ByVal ParamArray Steps As KeyValuePair(Of String, Action(Of Form))())
            For Each s As KeyValuePair(Of String, Action(Of Form)) In Steps
                mSteps.Enqueue(s)
            Next
            mTimer.Start()
        End Sub

        Private Sub mTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mTimer.Tick
            If mSteps.Count = 0 Then Return
            ' Only the form on top is acted on, so a step waits until the dialog before it has closed.
            Dim f As Form = Application.OpenForms.OfType(Of Form).LastOrDefault(Function(x) x.Visible)
            If f Is Nothing OrElse (f.GetType.Name <> mSteps.Peek.Key AndAlso f.Text <> mSteps.Peek.Key) Then Return
            Dim act As Action(Of Form) = mSteps.Dequeue().Value
            f.BeginInvoke(act, f)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            mTimer.Dispose()
        End Sub
    End Class

    Private Shared Function [Step](ByVal FormTypeOrTitle As String, ByVal Act As Action(Of Form)) As KeyValuePair(Of String, Action(Of Form))
        Return New KeyValuePair(Of String, Action(Of Form))(FormTypeOrTitle, Act)
    End Function

    Private Shared Function Ctl(ByVal f As Form, ByVal Name As String) As Object
        Return f.Controls.Find(Name, True)(0)
    End Function

    ' Presses OK on a colour or font dialog of Mono.
    Private Shared Sub PressOK(ByVal f As Form)
        f.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
    End Sub

    <Fact>
    Public Sub DoPageSetupOkKeepsTheChangesCancelDropsThem()
        Dim f As clsReportFormat = FormatStoreTests.NewFormat("页面", "")
        Dim ps As clsPageSetup = f.Report.PageSetup
        f.Report.FlexFormat.BodyForeColor = Color.Blue
        ' The header as the editor keeps it: RTF, with characters above U+00FF as \u escapes.
        ps.PageHeader = "{\rtf1\ansi\deff0{\fonttbl{\f0 SimSun;}}\f0\fs18 \u21046?\u-30616?\u20154?\u-230?[#R] Q1\par [#CD]\par}"
        Dim ok As Boolean, errors As New List(Of Exception)
        Dim onError As Threading.ThreadExceptionEventHandler = Sub(s, e) errors.Add(e.Exception)
        AddHandler Application.ThreadException, onError
        ' Each click that opens a dialog ends its step, as a user's click would.
        Using New Driver([Step]("dlgPageSetup", Sub(d As Form)
                                                    Ctl(d, "ueMarginLeft").Value = 15
                                                    Ctl(d, "utxtFooter").Text = "第[@@PageNo@@]页"
                                                    ' The header is edited with the mouse, the keys and the tool bar, as a user does.
                                                    Dim tabs As Object = Ctl(d, "Page1")
                                                    tabs.SelectedTab = tabs.Tabs(2)
                                                    GridTests.Pump()
                                                    Dim rtf As RichTextBox = Ctl(d, "rtfHeader")
                                                    ' Clicks at the end of line 2 for the 页号 button, then for the bold button and a key.
                                                    Dim y1 As Integer = rtf.GetPositionFromCharIndex(0).Y + 5, y2 As Integer = rtf.GetPositionFromCharIndex(rtf.Text.IndexOf("[#CD]")).Y + 5
                                                    GridTests.ClickAt(rtf, New Point(rtf.Width - 10, y2))
                                                    GridTests.ClickAt(Ctl(d, "btnInsertSymbols"), New Point(20, 10))
                                                    GridTests.ClickAt(rtf, New Point(rtf.Width - 10, y2))
                                                    Dim size As Control = Ctl(d, "ucmbFontSize")
                                                    GridTests.ClickAt(size.Parent, New Point(size.Right + 15, size.Top + 10))
                                                    GridTests.XDo("type Z")
                                                    ' The title selected with the mouse gets 16 pt from the size box's list; then a drag on line 2.
                                                    GridTests.DragAt(rtf, New Point(3, y1), New Point(rtf.Width - 10, y1))
                                                    GridTests.ClickAt(size, New Point(size.Width - 8, 10))
                                                    GridTests.XDo("key Down Down Down Down Down Down Return")
                                                    GridTests.DragAt(rtf, New Point(3, y2 + 6), New Point(60, y2 + 6))
                                                    rtf.Select(0, 0)
                                                    GridTests.ClickAt(size.Parent, New Point(size.Right + 15 + 4 * 24, size.Top + 10))
                                                    rtf.Select(rtf.Text.IndexOf("[#CD]"), 0)
                                                    GridTests.ClickAt(size.Parent, New Point(size.Right + 15 + 5 * 24, size.Top + 10))
                                                    ' A selection over several fonts takes no size or font from the boxes, and raises no error.
                                                    rtf.SelectAll()
                                                    Try
                                                        size.Text = "12"
                                                        Ctl(d, "ucmbFont").SelectedIndex = If(Ctl(d, "ucmbFont").SelectedIndex = 0, 1, 0)
                                                    Catch ex As Exception
                                                        errors.Add(ex)
                                                    End Try
                                                    Ctl(d, "btnFooterFont").PerformClick()
                                                End Sub),
                         [Step]("Font", Sub(fd As Form)
                                            fd.Controls.OfType(Of ListBox).First(Function(l) l.Items.Contains("Bold")).SelectedItem = "Bold"
                                            PressOK(fd)
                                        End Sub),
                         [Step]("dlgPageSetup", Sub(d As Form)
                                                    ' A button clicks only on the tab shown.
                                                    Ctl(d, "Page1").SelectedTab = Ctl(d, "Page1").Tabs(3)
                                                    Ctl(d, "btnFixedRowBackColor").PerformClick()
                                                End Sub),
                         [Step]("Color", Sub(cd As Form)
                                             cd.Controls.OfType(Of Panel).First(Function(p) p.GetType Is GetType(Panel)).BackColor = Color.Orange
                                             PressOK(cd)
                                         End Sub),
                         [Step]("dlgPageSetup", Sub(d As Form) Ctl(d, "btnBodyFont").PerformClick()),
                         [Step]("Font", AddressOf PressOK),
                         [Step]("dlgPageSetup", Sub(d As Form)
                                                    ' The width of "Qty" typed in mm in the column list.
                                                    Dim tabs As Object = Ctl(d, "Page1")
                                                    tabs.SelectedTab = tabs.Tabs(4)
                                                    GridTests.Pump()
                                                    Dim cols As PSFlexGrid = Ctl(d, "vsCols")
                                                    Dim rc As Rectangle = cols.GetCellRect(2, 3, True)
                                                    GridTests.ClickAt(cols, New Point(rc.X + 5, rc.Y + 5), 2)
                                                    GridTests.XDo("type 30")
                                                    GridTests.XDo("key Return")
                                                    Ctl(d, "btnOK").PerformClick()
                                                End Sub))
            ok = f.DoPageSetup()
        End Using
        RemoveHandler Application.ThreadException, onError
        Assert.Empty(errors)
        Assert.True(ok)
        Assert.Equal(59, ps.PageSettings.Margins.Left)
        Assert.Equal("第[@@PageNo@@]页", ps.PageFooter)
        ' The kept header gives the editor's text, size, bold and each line's alignment back.
        Using rtb As New RichTextBox
            rtb.Rtf = ps.PageHeader
            Assert.Equal("制表人：[#R] Q1" & vbLf & "[#CD][@@PageNo@@]Z", rtb.Text.TrimEnd(ControlChars.Lf))
            rtb.Select(0, 1)
            Assert.Equal(16, rtb.SelectionFont.Size)
            Assert.Equal(HorizontalAlignment.Center, rtb.SelectionAlignment)
            rtb.Select(rtb.Text.IndexOf("Z"), 1)
            Assert.True(rtb.SelectionFont.Bold)
            rtb.Select(rtb.Text.IndexOf("[#CD]"), 0)
            Assert.Equal(HorizontalAlignment.Right, rtb.SelectionAlignment)
        End Using
        Assert.True(ps.PageFooterFont.Bold)
        Assert.Equal(Color.Orange.ToArgb, f.Report.FlexFormat.FixedRowBackColor.ToArgb)
        ' The body font dialog starts from the body colour, so OK on it keeps the colour.
        Assert.Equal(Color.Blue.ToArgb, f.Report.FlexFormat.BodyForeColor.ToArgb)
        Assert.Equal(113, f.Report.DispColumns.ItemByName("Qty").Width)
        Assert.Equal("4", ComFun.GetProKeyValue("ReportSetup", "PageSetup_SelectedTab"))

        ' Cancel keeps nothing; the dialog opens on the tab it was closed on and shows the header as kept.
        Dim tab As Integer = -1, headerSize As Single
        Using New Driver([Step]("dlgPageSetup", Sub(d As Form)
                                                    tab = Ctl(d, "Page1").SelectedTab.Index
                                                    Ctl(d, "Page1").SelectedTab = Ctl(d, "Page1").Tabs(2)
                                                    GridTests.Pump()
                                                    Dim rtf As RichTextBox = Ctl(d, "rtfHeader")
                                                    rtf.Select(1, 1)
                                                    headerSize = rtf.SelectionFont.Size
                                                    Ctl(d, "ueMarginLeft").Value = 30
                                                    Ctl(d, "utxtFooter").Text = "x"
                                                    Ctl(d, "ueFixedRowHeight").Value = 10
                                                    Ctl(d, "btnCancel").PerformClick()
                                                End Sub))
            ok = f.DoPageSetup()
        End Using
        Assert.False(ok)
        Assert.Equal(4, tab)
        Assert.Equal(16, headerSize)
        Assert.Equal(59, ps.PageSettings.Margins.Left)
        Assert.Equal("第[@@PageNo@@]页", ps.PageFooter)
        Assert.Equal(20, f.Report.FlexFormat.FixedRowHeight)

        ' A bold Chinese word between plain text reads bold in the editor, and the text after it plain,
        ' when the dialog opens, and again after OK.
        ps.PageHeader = "{\rtf1\ansi\deff0{\fonttbl{\f0 SimSun;}}\f0\fs18 Title\par A \b \u21046?\u-30616?\u20154?\b0  B\par}"
        Dim bolds As New List(Of Boolean)
        Dim readBold As Action(Of Form) = Sub(d As Form)
                                              Dim rtf As RichTextBox = Ctl(d, "rtfHeader")
                                              rtf.Select(rtf.Text.IndexOf("制"), 3)
                                              bolds.Add(rtf.SelectionFont.Bold)
                                              rtf.Select(rtf.Text.IndexOf("B"), 1)
                                              bolds.Add(rtf.SelectionFont.Bold)
                                              Ctl(d, "btnOK").PerformClick()
                                          End Sub
        For i As Integer = 1 To 2
            Using New Driver([Step]("dlgPageSetup", readBold))
                f.DoPageSetup()
            End Using
        Next
        Assert.Equal({True, False, True, False}, bolds)
    End Sub

    <Fact>
    Public Sub SetupFlexLaysTheGridOutAndReadsWidthsBack()
        Dim f As clsReportFormat = FormatStoreTests.NewFormat("网格", "")
        With f.Report.FlexFormat
            .FixedRows = 2
            .FixedRowHeight = 30
            .FixedRowBackColor = Color.Yellow
            .BodyFont = New Font("宋体", 12)
        End With
        Dim qty As clsColumn = f.Report.DispColumns.ItemByName("Qty")
        qty.Desc = "数量" & vbCr & "(个)"
        qty.ForeColor = Color.Red
        qty.ColAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
        qty.Format = "#,##0"
        f.Report.DispColumns.ItemByName("Memo").UserHidden = True
        Dim vs As New PSFlexGrid
        f.SetupFlex(vs)

        Assert.Equal(2, vs.Rows.Fixed)
        Assert.Equal(7, vs.Cols.Count)
        Assert.Equal("数量", vs(0, 1))
        Assert.Equal("(个)", vs(1, 1))
        Assert.Equal("名称", vs(0, 0))
        Assert.Null(vs(1, 0))
        Assert.Equal(50, vs.Cols(1).Width)
        Assert.False(vs.Cols("Memo").Visible)
        Assert.Equal(30, vs.Rows(1).Height)
        Assert.Equal(Color.Yellow.ToArgb, vs.Styles(C1.Win.C1FlexGrid.CellStyleEnum.Fixed).BackColor.ToArgb)
        Assert.Equal(12, vs.Styles(C1.Win.C1FlexGrid.CellStyleEnum.Normal).Font.Size)
        Dim style As C1.Win.C1FlexGrid.CellStyle = vs.Cols(1).Style
        Assert.Equal(Color.Red.ToArgb, style.ForeColor.ToArgb)
        Assert.Equal(C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, style.TextAlign)
        ' An integer column takes typed text as a number.
        vs.Rows.Count = 3
        vs(2, 1) = "1234"
        Assert.IsType(Of Integer)(vs(2, 1))
        Assert.Equal("1,234", vs.GetDataDisplay(2, 1))

        ' Widths the user changed go back into the display columns, one column or all.
        vs.Cols(0).Width = 150
        f.GetFlexColWidth(vs, 0)
        Assert.Equal(150, f.Report.DispColumns.ItemByName("Name").Width)
        vs.Cols("Price").Width = 99
        f.GetFlexColWidth(vs)
        Assert.Equal(99, f.Report.DispColumns.ItemByName("Price").Width)
        vs(2, 2) = "a much longer text than the column is wide"
        f.AutoSizeColWidth(vs)
        Assert.True(vs.Cols(2).Width > 150)

        ' A plain C1FlexGrid puts the display columns after its fixed columns.
        f.Report.FlexFormat.FixedCols = 1
        Dim plain As New C1.Win.C1FlexGrid.C1FlexGrid
        f.SetupFlex(plain)
        Assert.Equal(8, plain.Cols.Count)
        Assert.Equal("Name", plain.Cols(1).Name)
        Assert.Equal("(个)", plain(1, 2))
    End Sub
End Class
