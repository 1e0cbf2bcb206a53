' PSFlexGrid editing as the panels use it, driven by mouse and keys (xdotool) on a shown form.
Public Class GridTests

    ''' <summary>
    ''' Keeps the message loop running for ms milliseconds so the form paints and handles the input
    ''' xdotool sends. Sleeping alone would block the UI thread and nothing would arrive.
    ''' </summary>
    Friend Shared Sub Pump(Optional ByVal ms As Integer = 300)
        Dim t As Date = Now.AddMilliseconds(ms)
        Do While Now < t
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    Friend Shared Sub XDo(ByVal args As String)
        ' Waits for xdotool to finish, then pumps 400 ms so the grid has handled the synthetic
        ' events before the test asserts.
        Process.Start(New ProcessStartInfo("xdotool", args) With {.UseShellExecute = False}).WaitForExit()
        Pump(400)
    End Sub

    ' Clicks (count times) at a point of a control's client area.
    Friend Shared Sub ClickAt(ByVal c As Control, ByVal p As Point, Optional ByVal count As Integer = 1)
        p = c.PointToScreen(p)
        ' With count 2 at screen point (120, 80) this sends "mousemove 120 80 click --repeat 2
        ' --delay 80 1", a left double-click.
        XDo("mousemove " & p.X & " " & p.Y & " click " & If(count > 1, "--repeat " & count & " --delay 80 ", "") & "1")
    End Sub

    ' Drags with the left button from one point of a control's client area to another.
    Friend Shared Sub DragAt(ByVal c As Control, ByVal pFrom As Point, ByVal pTo As Point)
        pFrom = c.PointToScreen(pFrom)
        pTo = c.PointToScreen(pTo)
        XDo("mousemove " & pFrom.X & " " & pFrom.Y & " mousedown 1 mousemove " & pTo.X & " " & pTo.Y & " mouseup 1")
    End Sub

    Private mForm As Form
    Private mGrid As PSFlexGrid
    ''' <summary>
    ''' Collects every PSAfterEdit in order; the tests count these to check that an edit fires once
    ''' or not at all.
    ''' </summary>
    Private mAfter As New List(Of PSEditEventArgs)

    Private Sub ShowGrid(ByVal ComboList As String)
        mForm = New Form With {.StartPosition = FormStartPosition.Manual, .Location = New Point(50, 50), .Size = New Size(300, 200)}
        mGrid = New PSFlexGrid With {.Dock = DockStyle.Fill}
        mGrid.Cols.Count = 3
        mGrid.Rows.Count = 4
        mForm.Controls.Add(mGrid)
        ' ComboList is set per edit in PSBeforeEdit, so only column 1 gets the list and every
        ' other column edits as plain text.
        AddHandler mGrid.PSBeforeEdit, Sub(s As Object, e As PSEditEventArgs) mGrid.ComboList = If(e.Col = 1, ComboList, "")
        AddHandler mGrid.PSAfterEdit, Sub(s As Object, e As PSEditEventArgs) mAfter.Add(e)
        mForm.Show()
        Pump()
    End Sub

    Private Function CellCenter(ByVal r As Integer, ByVal c As Integer) As Point
        Dim rc As Rectangle = mGrid.GetCellRect(r, c, True)
        Return New Point(rc.X + rc.Width \ 2, rc.Y + rc.Height \ 2)
    End Function

    <Fact>
    Public Sub TypedTextReachesPSAfterEdit()
        ShowGrid("")
        Try
            ' The double-click starts editing cell (2, 1), and Return commits it, which raises the
            ' single PSAfterEdit.
            ClickAt(mGrid, CellCenter(2, 1), 2)
            XDo("type 42")
            XDo("key Return")
            Assert.Equal(1, mAfter.Count)
            Assert.Equal("42", CStr(mAfter(0).Value))
            Assert.Equal("42", CStr(mGrid(2, 1)))
        Finally
            ' Closing in Finally keeps a failed assert from leaving the form open for the next
            ' test.
            mForm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub PickListOpensAsDropDownAndEscapeClosesIt()
        ShowGrid("head|#3;等于|#4;大于|其他")
        Try
            ClickAt(mGrid, CellCenter(1, 1), 2)
            Dim rc As Rectangle = mGrid.GetCellRect(1, 1, True)
            ' A click 5 px inside the cell's right edge hits its drop-down button, and the last
            ' open form is the list that it opened.
            ClickAt(mGrid, New Point(rc.Right - 5, rc.Y + rc.Height \ 2))
            Dim drop As Form = Application.OpenForms.OfType(Of Form).Last
            Assert.NotSame(mForm, drop)
            ' Escape closes the list without an event.
            XDo("key Escape")
            Assert.False(drop.Visible)
            Assert.Empty(mAfter)

            ClickAt(mGrid, New Point(rc.Right - 5, rc.Y + rc.Height \ 2))
            drop = Application.OpenForms.OfType(Of Form).Last
            Dim list As PSFlexGrid = drop.Controls.OfType(Of PSFlexGrid).First
            ' Row 2 of the list grid reads back as SelectedIndex 1 with ItemData "4" and text 大于,
            ' so "#4;" before an entry's text gives that entry's ItemData.
            ClickAt(list, New Point(10, list.GetCellRect(2, 0, True).Y + 5))
            Assert.Equal(1, mAfter.Count)
            Assert.Equal(1, mAfter(0).SelectedIndex)
            Assert.Equal("4", mAfter(0).ItemData)
            Assert.Equal("大于", CStr(mAfter(0).Value))

            ' Enter takes the row chosen with the keys; an entry without "#" has no code.
            ClickAt(mGrid, New Point(rc.Right - 5, rc.Y + rc.Height \ 2))
            ' Three Downs then Return pick 其他, giving the second event.
            XDo("key Down Down Down Return")
            Assert.Equal(2, mAfter.Count)
            Assert.Equal("其他", CStr(mAfter(1).Value))
            Assert.Equal("", mAfter(1).ItemData)
        Finally
            mForm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ColorPickerCoversTheScrolledColorCellAndNoOtherCell()
        ShowGrid("")
        ' Column 6 is a colour cell, column 5 a plain "..." cell; a colour dialog that opens is counted and closed.
        AddHandler mGrid.PSBeforeEdit, Sub(s As Object, e As PSEditEventArgs) If e.Col >= 5 Then mGrid.ComboList = If(e.Col = 6, "...Color", "...")
        Dim dialogs As Integer
        ' Polls every 100 ms for a visible form titled "Color", counting and closing it, so a
        ' dialog that opens cannot block the test and shows up in dialogs.
        Dim closer As New Timer With {.Interval = 100}
        AddHandler closer.Tick, Sub()
                                    Dim d As Form = Application.OpenForms.OfType(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso f.Text = "Color")
                                    If d IsNot Nothing Then dialogs += 1 : d.Close()
                                End Sub
        closer.Start()
        Try
            ' Eight 100 px columns cannot fit a 300 px form, so setting Col to 6 scrolls right and
            ' ScrollPosition.X goes negative.
            mGrid.Cols.Count = 8
            For c As Integer = 0 To 7
                mGrid.Cols(c).Width = 100
            Next
            ' Scrolled to the right, the picker over the rightmost column reaches the grid's right edge.
            mGrid.Row = 1
            mGrid.Col = 6
            Assert.True(mGrid.ScrollPosition.X < 0)
            Assert.Equal(6, mGrid.RightCol)
            ClickAt(mGrid, CellCenter(1, 6))
            XDo("key Return")
            Dim picker As Control = mGrid.Controls.OfType(Of Infragistics.Win.UltraWinEditors.UltraColorPicker).Single
            Assert.True(picker.Visible)
            Assert.Equal(mGrid.Width, picker.Right)

            ' The button of the plain cell edited next opens nothing.
            ClickAt(mGrid, CellCenter(1, 5))
            XDo("key Return")
            Dim rc As Rectangle = mGrid.GetCellRect(1, 5, True)
            ClickAt(mGrid, New Point(rc.Right - 5, rc.Y + rc.Height \ 2))
            ' The button of the plain cell must hide the picker and open no dialog, which keeps
            ' dialogs at 0.
            Assert.False(picker.Visible)
            Assert.Equal(0, dialogs)
        Finally
            closer.Dispose()
            mForm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ClickingACheckCellTogglesIt()
        ShowGrid("")
        Try
            ' This gives cell (3, 2) a check box. After a Pump to repaint, a click 9 px from the
            ' cell's left edge lands on the box and must toggle it with one PSAfterEdit for column
            ' 2.
            mGrid.SetCellCheck(3, 2, C1.Win.C1FlexGrid.CheckEnum.Unchecked)
            Pump()
            Dim rc As Rectangle = mGrid.GetCellRect(3, 2, True)
            ClickAt(mGrid, New Point(rc.X + 9, rc.Y + rc.Height \ 2))
            Assert.Equal(C1.Win.C1FlexGrid.CheckEnum.Checked, mGrid.GetCellCheck(3, 2))
            Assert.Equal(1, mAfter.Count)
            Assert.Equal(2, mAfter(0).Col)
        Finally
            mForm.Close()
        End Try
    End Sub
End Class
