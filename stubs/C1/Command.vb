' Stand-in for ComponentOne C1Command: commands, links, a command holder, a tool bar and a context menu, written from their callers in src/.
Imports System.ComponentModel
Imports System.Collections.ObjectModel

Namespace C1.Win.C1Command

    Public Class ClickEventArgs
        Inherits EventArgs
    End Class

    Public Class C1Command
        Inherits Component
        Private mPressed As Boolean
        Friend mHolder As C1CommandHolder
        Public Name As String = ""
        Public Text As String = ""
        Public Image As Image
        Public ImageIndex As Integer = -1

        Public Event Click(ByVal sender As Object, ByVal e As ClickEventArgs)
        Friend Event Changed As EventHandler

        ' Shown as a pressed button on tool bars.
        Public Property Pressed() As Boolean
            Get
                Return mPressed
            End Get
            Set(ByVal value As Boolean)
                mPressed = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Friend Sub PerformClick()
            RaiseEvent Click(Me, New ClickEventArgs)
        End Sub

        ' Image, else ImageIndex in the given list or the holder's.
        Friend Function GetImage(ByVal list As ImageList) As Image
            If Image IsNot Nothing Then Return Image
            If list Is Nothing AndAlso mHolder IsNot Nothing Then list = mHolder.ImageList
            If list IsNot Nothing AndAlso ImageIndex >= 0 AndAlso ImageIndex < list.Images.Count Then Return list.Images(ImageIndex)
            Return Nothing
        End Function
    End Class

    ' A command that puts a control (e.g. a combo box) on a tool bar.
    Public Class C1CommandControl
        Inherits C1Command
        Public Control As Control
    End Class

    ''' <summary>
    ''' Nothing in this stub shows these links. The library's context menu pops them up as menu
    ''' items when it is shown for a control.
    ''' </summary>
    Public Class C1ContextMenu
        Inherits C1Command
        Public ReadOnly CommandLinks As New C1CommandLinks
    End Class

    Public Class C1CommandLink
        Inherits Component
        Public Command As C1Command
        Public Text As String = ""
    End Class

    Public Class C1CommandLinks
        Inherits Collection(Of C1CommandLink)
        Friend OnChange As Action

        Public Sub AddRange(ByVal links() As C1CommandLink)
            For Each l As C1CommandLink In links
                Add(l)
            Next
        End Sub
        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As C1CommandLink)
            MyBase.InsertItem(index, item)
            If OnChange IsNot Nothing Then OnChange()
        End Sub
        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            MyBase.RemoveItem(index)
            If OnChange IsNot Nothing Then OnChange()
        End Sub
    End Class

    Public Class C1Commands
        Inherits Collection(Of C1Command)
        Private mHolder As C1CommandHolder
        Friend Sub New(ByVal h As C1CommandHolder)
            mHolder = h
        End Sub
        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As C1Command)
            MyBase.InsertItem(index, item)
            item.mHolder = mHolder
        End Sub
    End Class

    Public Class C1CommandHolder
        Inherits Component
        Implements ISupportInitialize
        Public ReadOnly Commands As C1Commands
        Public Owner As Form
        Public ImageList As ImageList

        Public Sub New()
            Commands = New C1Commands(Me)
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ' Shows its links in order: plain commands as buttons (a click raises the command's Click),
    ' C1CommandControl links as their hosted control.
    Public Class C1ToolBar
        Inherits Control
        Public ReadOnly CommandLinks As New C1CommandLinks
        Public CommandHolder As C1CommandHolder
        Public ImageList As ImageList
        Private mRects As New List(Of Rectangle)
        Private mDown As Integer = -1
        Private mArranging As Boolean

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            ' A click on a button leaves the keyboard focus with the control that had it.
            SetStyle(ControlStyles.Selectable, False)
            CommandLinks.OnChange = AddressOf Arrange
        End Sub

        Private Sub Command_Changed(ByVal sender As Object, ByVal e As EventArgs)
            Invalidate()
        End Sub

        ' Places the buttons and hosted controls from left to right.
        Private Sub Arrange()
            If mArranging Then Return
            mArranging = True
            Dim rects As New List(Of Rectangle)
            Dim x As Integer = 2
            For Each l As C1CommandLink In CommandLinks
                Dim r As Rectangle = Rectangle.Empty
                If l.Command IsNot Nothing Then
                    RemoveHandler l.Command.Changed, AddressOf Command_Changed
                    AddHandler l.Command.Changed, AddressOf Command_Changed
                    Dim cc As C1CommandControl = TryCast(l.Command, C1CommandControl)
                    If cc IsNot Nothing AndAlso cc.Control IsNot Nothing Then
                        If Not Controls.Contains(cc.Control) Then Controls.Add(cc.Control)
                        cc.Control.Location = New Point(x, Math.Max(0, (Height - cc.Control.Height) \ 2))
                        x += cc.Control.Width + 4
                    Else
                        Dim w As Integer = 23
                        If l.Command.GetImage(ImageList) Is Nothing Then w = TextRenderer.MeasureText(LinkText(l), Font).Width + 8
                        r = New Rectangle(x, 1, w, Math.Max(1, Height - 2))
                        x += w + 1
                    End If
                End If
                rects.Add(r)
            Next
            mRects = rects
            mArranging = False
            Invalidate()
        End Sub

        Private Function LinkText(ByVal l As C1CommandLink) As String
            ' The command's Text wins here whenever it is not empty. In the library, a link's own
            ' Text, when set, is shown instead of its command's.
            Return If(l.Command.Text <> "", l.Command.Text, l.Text)
        End Function

        ' Links and their commands are set up after the tool bar in the designers, so arranging waits for layout.
        Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
            MyBase.OnLayout(e)
            Arrange()
        End Sub
        Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
            MyBase.OnHandleCreated(e)
            Arrange()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            For i As Integer = 0 To Math.Min(mRects.Count, CommandLinks.Count) - 1
                Dim r As Rectangle = mRects(i)
                If r.IsEmpty OrElse CommandLinks(i).Command Is Nothing Then Continue For
                Dim cmd As C1Command = CommandLinks(i).Command
                If cmd.Pressed OrElse i = mDown Then
                    e.Graphics.FillRectangle(SystemBrushes.ControlLight, r)
                    ControlPaint.DrawBorder3D(e.Graphics, r, Border3DStyle.SunkenOuter)
                Else
                    ControlPaint.DrawBorder3D(e.Graphics, r, Border3DStyle.RaisedInner)
                End If
                Dim img As Image = cmd.GetImage(ImageList)
                If img IsNot Nothing Then
                    e.Graphics.DrawImage(img, r.X + (r.Width - img.Width) \ 2, r.Y + (r.Height - img.Height) \ 2, img.Width, img.Height)
                Else
                    TextRenderer.DrawText(e.Graphics, LinkText(CommandLinks(i)), Font, r, ForeColor)
                End If
            Next
        End Sub

        Private Function HitButton(ByVal p As Point) As Integer
            For i As Integer = 0 To mRects.Count - 1
                If mRects(i).Contains(p) Then Return i
            Next
            Return -1
        End Function

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            mDown = HitButton(e.Location)
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            Dim i As Integer = mDown
            mDown = -1
            Invalidate()
            If i >= 0 AndAlso i = HitButton(e.Location) Then CommandLinks(i).Command.PerformClick()
        End Sub
    End Class

End Namespace
