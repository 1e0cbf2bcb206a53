' The popup property grid as a host uses it: the host lists its objects, fills the grid with their
' properties and takes the edited values from AfterEditPropValue; the user works the popup with the
' mouse and keyboard of the X display (xdotool).
Public Class PropertyGridTests

    Private WithEvents Pop As New clsPopupPropertyGrid
    Private ReadOnly Owner As New Form With {.StartPosition = FormStartPosition.Manual, .Location = New Point(10, 10), .Size = New Size(300, 200)}
    Private ReadOnly Props() As ComFun.clsProperty = {New ComFun.clsProperty("Name", "Button1"), New ComFun.clsProperty("Width", 75),
        New ComFun.clsProperty("Visible", True), New ComFun.clsProperty("Location", New Point(1, 2)), New ComFun.clsProperty("BackColor", Color.White)}
    Private ReadOnly After As New Dictionary(Of String, Object)
    Private Grid As PSFlexGrid, Cmb As ComboBox
    Private CancelProp As String = "", KeepPopup As Boolean

    Private Sub Pop_FillcmbObject(ByVal sender As Object, ByVal e As FillcmbObjectEventArgs) Handles Pop.FillcmbObject
        Cmb = e.cmb
        Cmb.Items.Clear()
        Cmb.Items.AddRange(New Object() {"Host", Props(0).PropertyValue})
    End Sub

    Private Sub Pop_FillPropertyGrid(ByVal sender As Object, ByVal e As FillPropertyGridEventArgs) Handles Pop.FillPropertyGrid
        Grid = e.PropGrid
        Grid.Rows.Count = 1
        For Each p As ComFun.clsProperty In Props
            Grid.AddItem(p.PropertyName & vbTab & p.PropertyValue.ToString)
            Grid.Rows(Grid.Rows.Count - 1).UserData = p
        Next
    End Sub

    Private Sub Pop_BeforeEditPropValue(ByVal sender As Object, ByVal e As EditPropValueEventArgs) Handles Pop.BeforeEditPropValue
        e.Cancel = (e.PropName = CancelProp)
    End Sub

    Private Sub Pop_AfterEditPropValue(ByVal sender As Object, ByVal e As EditPropValueEventArgs) Handles Pop.AfterEditPropValue
        After(e.PropName) = e.Value
    End Sub

    Private Sub Pop_PopupCancel(ByVal sender As Object, ByVal e As ComFun.PopupCancelEventArgs) Handles Pop.PopupCancel
        e.Cancel = KeepPopup
    End Sub

    ' Clicks a cell of a grid, at its middle or dx pixels from its right edge.
    Private Shared Sub ClickCell(ByVal g As PSFlexGrid, ByVal r As Integer, ByVal c As Integer, Optional ByVal dx As Integer = 0)
        Dim rc As Rectangle = g.GetCellRect(r, c, True)
        GridTests.ClickAt(g, New Point(If(dx = 0, rc.X + rc.Width \ 2, rc.Right - dx), rc.Y + rc.Height \ 2))
    End Sub

    Private Sub TypeInCell(ByVal r As Integer, ByVal text As String)
        ClickCell(Grid, r, 1)
        GridTests.XDo("type --delay 30 " & text)
        GridTests.XDo("key Return")
    End Sub

    Private Function ShowPopup() As Form
        Owner.Show()
        Pop.AddOwnForm(Owner)
        Pop.ShowPopup()
        Pop.RefreshProp("button1")
        Owner.OwnedForms(0).Location = New Point(400, 300)
        GridTests.Pump(500)
        Return Owner.OwnedForms(0)
    End Function

    ' Mono leaves owned forms open when their owner closes.
    Private Sub CloseAll()
        For Each f As Form In Owner.OwnedForms
            f.Close()
        Next
        Owner.Close()
    End Sub

    <Fact>
    Public Sub EditsArriveInAfterEditPropValueConvertedToTheValuesType()
        ShowPopup()
        Try
            TypeInCell(2, "120")
            Assert.Equal(120, After("Width"))

            ' 否 (No) from the boolean pick list under the cell button.
            ClickCell(Grid, 3, 1)
            GridTests.XDo("key Return")
            ClickCell(Grid, 3, 1, 6)
            Dim list As Form = Application.OpenForms.Cast(Of Form).First(Function(f) f.GetType.Name = "MultiColumnDropDown")
            ClickCell(CType(list.Controls(0), PSFlexGrid), 1, 0)
            Assert.Equal(False, After("Visible"))
            Assert.Equal("否", Grid(3, 1))

            TypeInCell(4, "10,20")
            Assert.Equal(New Point(10, 20), After("Location"))
            Assert.Equal("10, 20", Grid(4, 1))

            ' Choosing a colour sets the picker's Color; the cell then shows a swatch of it.
            ClickCell(Grid, 5, 1)
            GridTests.XDo("key Return")
            Grid.Controls.OfType(Of Infragistics.Win.UltraWinEditors.UltraColorPicker).Single.Color = Color.Red
            Assert.Equal(Color.Red, After("BackColor"))
            ClickCell(Grid, 1, 0)
            Using b As New Bitmap(Grid.Width, Grid.Height)
                Grid.DrawToBitmap(b, New Rectangle(0, 0, b.Width, b.Height))
                Dim rc As Rectangle = Grid.GetCellRect(5, 1, False)
                Assert.Equal(Color.Red.ToArgb, b.GetPixel(rc.X + 6, rc.Y + 6).ToArgb)
            End Using

            ' A host that cancels leaves the value; the item-name column takes no edit.
            CancelProp = "Width"
            TypeInCell(2, "5")
            Assert.Equal(120, After("Width"))
            Assert.Equal(120, Props(1).PropertyValue)
            ClickCell(Grid, 4, 0)
            GridTests.XDo("type x")
            GridTests.XDo("key Return")
            Assert.Equal("Location", Grid(4, 0))
        Finally
            CloseAll()
        End Try
    End Sub

    <Fact>
    Public Sub RenamingNameRenamesTheListEntry()
        ShowPopup()
        Try
            TypeInCell(1, "Button9")
            Assert.Equal("Button9", After("Name"))
            Assert.Equal(New Object() {"Host", "Button9"}, Cmb.Items.Cast(Of Object).ToArray)
            Assert.Equal("Button9", Pop.ObjectName)
            ' A name not in the list leaves the list and empties the grid.
            Pop.ObjectName = "NoSuch"
            Assert.Equal(2, Cmb.Items.Count)
            Assert.Equal(1, Grid.Rows.Count)
        Finally
            CloseAll()
        End Try
    End Sub

    <Fact>
    Public Sub AClickOutsideHidesThePopupUnlessPopupCancelKeepsIt()
        Dim popup As Form = ShowPopup()
        Try
            KeepPopup = True
            GridTests.ClickAt(Owner, New Point(20, 20))
            Assert.True(popup.Visible)

            ' Hiding stores its place, size and splitter for the next popup, as in the next run.
            popup.Bounds = New Rectangle(420, 330, 300, 360)
            popup.Controls.OfType(Of Splitter).Single.SplitPosition = 250
            KeepPopup = False
            Dim hidden As Integer
            AddHandler popup.VisibleChanged, Sub(s, e) hidden += 1
            GridTests.ClickAt(Owner, New Point(20, 20))
            Assert.False(popup.Visible)
            Assert.Equal(1, hidden)
            Assert.False(Pop.PopupShowing)
            Dim NextPop As New clsPopupPropertyGrid
            NextPop.AddOwnForm(Owner)
            NextPop.ShowPopup()
            Dim shown As Form = Owner.OwnedForms(1)
            Assert.Equal(New Rectangle(420, 330, 300, 360), shown.Bounds)
            Assert.Equal(250, shown.Controls.OfType(Of Splitter).Single.SplitPosition)
        Finally
            CloseAll()
        End Try
    End Sub

End Class
