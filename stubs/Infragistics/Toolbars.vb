' Stand-in for Infragistics.Win.UltraWinToolbars (a form's menu bar with menus, buttons and pop-up panels): written from its callers in src/.
Imports System.ComponentModel

Namespace Infragistics.Win.UltraWinToolbars

    ' Shows its toolbars as menu bars at the top of DockWithinContainer; FromForm finds it again.
    Public Class UltraToolbarsManager
        Inherits Component

        Private Shared mByForm As New Dictionary(Of Control, UltraToolbarsManager)
        Private mContainer As Control
        Public Event ToolClick(ByVal sender As Object, ByVal e As ToolClickEventArgs)

        Public Sub New()
            Toolbars = New UltraToolbarsCollection(Me)
        End Sub
        Public Sub New(ByVal container As IContainer)
            Me.New()
            container.Add(Me)
        End Sub

        ' The manager of a form, Nothing when it has none.
        Public Shared Function FromForm(ByVal form As Control) As UltraToolbarsManager
            Dim m As UltraToolbarsManager = Nothing
            If form IsNot Nothing Then mByForm.TryGetValue(form, m)
            Return m
        End Function

        Public ReadOnly Property Toolbars As UltraToolbarsCollection

        Public Property DockWithinContainer() As Control
            Get
                Return mContainer
            End Get
            Set(ByVal value As Control)
                If value Is mContainer Then Exit Property
                Detach()
                mContainer = value
                If value Is Nothing Then Exit Property
                mByForm(value) = Me
                AddHandler value.ControlAdded, AddressOf Container_ControlAdded
                AddHandler value.Disposed, AddressOf Container_Disposed
                For i As Integer = 0 To Toolbars.Count - 1
                    AttachStrip(Toolbars(i))
                Next
            End Set
        End Property

        Friend Sub AttachStrip(ByVal tb As UltraToolbar)
            If mContainer Is Nothing OrElse tb.Strip.Parent Is mContainer Then Exit Sub
            mContainer.Controls.Add(tb.Strip)
            Dim f As Form = TryCast(mContainer, Form)
            If f IsNot Nothing AndAlso f.MainMenuStrip Is Nothing Then f.MainMenuStrip = tb.Strip
        End Sub

        ' Keeps the bars outermost in docking order, the first toolbar on top.
        Private Sub Container_ControlAdded(ByVal sender As Object, ByVal e As ControlEventArgs)
            For i As Integer = Toolbars.Count - 1 To 0 Step -1
                If Toolbars(i).Strip.Parent Is mContainer Then Toolbars(i).Strip.SendToBack()
            Next
        End Sub

        Private Sub Container_Disposed(ByVal sender As Object, ByVal e As EventArgs)
            If FromForm(sender) Is Me Then mByForm.Remove(sender)
            If sender Is mContainer Then mContainer = Nothing
        End Sub

        Private Sub Detach()
            If mContainer Is Nothing Then Exit Sub
            RemoveHandler mContainer.ControlAdded, AddressOf Container_ControlAdded
            RemoveHandler mContainer.Disposed, AddressOf Container_Disposed
            If FromForm(mContainer) Is Me Then mByForm.Remove(mContainer)
            For i As Integer = 0 To Toolbars.Count - 1
                mContainer.Controls.Remove(Toolbars(i).Strip)
            Next
            mContainer = Nothing
        End Sub

        Friend Sub OnToolClick(ByVal tool As ToolBase)
            RaiseEvent ToolClick(Me, New ToolClickEventArgs(tool))
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then Detach()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ' Items found by key (Nothing when none has it) or by index.
    Public MustInherit Class KeyedList(Of T)
        Protected mList As New List(Of T)
        Protected MustOverride Function KeyOf(ByVal item As T) As String

        ''' <summary>
        ''' A key that no item has gives Nothing in this stub, unlike the library's keyed
        ''' collections, which throw.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal key As String) As T
            Get
                Return mList.Find(Function(x) KeyOf(x) = key)
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal index As Integer) As T
            Get
                Return mList(index)
            End Get
        End Property
        Public ReadOnly Property Count() As Integer
            Get
                Return mList.Count
            End Get
        End Property
    End Class

    Public Class UltraToolbarsCollection
        Inherits KeyedList(Of UltraToolbar)
        Private mManager As UltraToolbarsManager

        Friend Sub New(ByVal manager As UltraToolbarsManager)
            mManager = manager
        End Sub

        Protected Overrides Function KeyOf(ByVal item As UltraToolbar) As String
            Return item.Key
        End Function

        ''' <summary>
        ''' Add takes any key here, even one already used, and a lookup by that key then finds the
        ''' first toolbar, while the library refuses a duplicate key with an exception.
        ''' </summary>
        Public Function Add(ByVal key As String) As UltraToolbar
            Dim tb As New UltraToolbar(key, mManager)
            mList.Add(tb)
            mManager.AttachStrip(tb)
            Return tb
        End Function
    End Class

    ' A menu bar.
    Public Class UltraToolbar
        ''' <summary>
        ''' Each toolbar is a plain MenuStrip docked at the top of the container, so it cannot be
        ''' dragged, floated or docked on another side as the library's toolbars can.
        ''' </summary>
        Friend Strip As New MenuStrip
        Friend mManager As UltraToolbarsManager
        Public ReadOnly Property Key As String
        Public ReadOnly Property Tools As ToolsCollection

        Friend Sub New(ByVal key As String, ByVal manager As UltraToolbarsManager)
            Me.Key = key
            mManager = manager
            Strip.Name = key
            Strip.Dock = DockStyle.Top
            Tools = New ToolsCollection(Me, Strip.Items)
        End Sub
    End Class

    ' The tools of a toolbar or of a menu.
    Public Class ToolsCollection
        Inherits KeyedList(Of ToolBase)
        Private mOwner As Object
        Private mItems As ToolStripItemCollection

        Friend Sub New(ByVal owner As Object, ByVal items As ToolStripItemCollection)
            mOwner = owner
            mItems = items
        End Sub

        Protected Overrides Function KeyOf(ByVal item As ToolBase) As String
            Return item.Key
        End Function

        ''' <summary>
        ''' Tools are added straight to a toolbar or menu here, and each tool object is one menu
        ''' item, while in the library a tool is first defined in the manager's own Tools collection
        ''' and a toolbar or menu holds instances of it.
        ''' </summary>
        Public Function Add(ByVal tool As ToolBase) As ToolBase
            tool.mOwner = mOwner
            mList.Add(tool)
            mItems.Add(tool.Item)
            Return tool
        End Function
    End Class

    ' Settings of a tool: the caption shown (the key until set), enabled, visible.
    Public Class SharedProps
        ''' <summary>
        ''' Each tool here is one menu item, so these settings change only that item, while in the
        ''' library SharedProps reach every instance of the tool at once.
        ''' </summary>
        Private mTool As ToolBase
        Friend Sub New(ByVal tool As ToolBase)
            mTool = tool
        End Sub
        Public Property Caption() As String
            Get
                Return mTool.Item.Text
            End Get
            Set(ByVal value As String)
                mTool.Item.Text = value
            End Set
        End Property
        Public Property Enabled() As Boolean
            Get
                Return mTool.Item.Enabled
            End Get
            Set(ByVal value As Boolean)
                mTool.Item.Enabled = value
            End Set
        End Property
        Public Property Visible() As Boolean
            Get
                Return mTool.Item.Available
            End Get
            Set(ByVal value As Boolean)
                mTool.Item.Available = value
            End Set
        End Property
    End Class

    ' A tool is shown as one menu item.
    Public MustInherit Class ToolBase
        Friend Item As ToolStripMenuItem
        Friend mOwner As Object
        Public ReadOnly Property Key As String
        Public ReadOnly Property SharedProps As SharedProps

        Protected Sub New(ByVal key As String)
            Me.Key = key
            Item = New ToolStripMenuItem(key)
            Item.Name = key
            SharedProps = New SharedProps(Me)
        End Sub
        Friend ReadOnly Property Manager() As UltraToolbarsManager
            Get
                If TypeOf mOwner Is UltraToolbar Then Return CType(mOwner, UltraToolbar).mManager
                If TypeOf mOwner Is ToolBase Then Return CType(mOwner, ToolBase).Manager
                Return Nothing
            End Get
        End Property
    End Class

    ' A menu item that raises the manager's ToolClick.
    Public Class ButtonTool
        Inherits ToolBase
        ''' <summary>
        ''' A ButtonTool placed straight on a toolbar shows here as a menu-bar entry, not as the
        ''' toolbar button the library draws.
        ''' </summary>
        Public Sub New(ByVal key As String)
            MyBase.New(key)
            AddHandler Item.Click, AddressOf Item_Click
        End Sub
        Private Sub Item_Click(ByVal sender As Object, ByVal e As EventArgs)
            If Manager IsNot Nothing Then Manager.OnToolClick(Me)
        End Sub
    End Class

    ' A menu of further tools.
    Public Class PopupMenuTool
        Inherits ToolBase
        Public ReadOnly Property Tools As ToolsCollection
        Public Sub New(ByVal key As String)
            MyBase.New(key)
            Tools = New ToolsCollection(Me, Item.DropDownItems)
        End Sub
    End Class

    ' A menu item that shows Control below itself when clicked; with AllowTearaway the pop-up has a
    ' grip that turns it into a small window of its own. Closed, Control goes back hidden to its form.
    Public Class PopupControlContainerTool
        Inherits ToolBase
        Private mPopup As PopupWindow
        Public Property Control As Control
        Public Property AllowTearaway As Boolean

        Public Sub New(ByVal key As String)
            MyBase.New(key)
            AddHandler Item.Click, AddressOf Item_Click
        End Sub

        Private Sub Item_Click(ByVal sender As Object, ByVal e As EventArgs)
            If Control Is Nothing Then Exit Sub
            If mPopup IsNot Nothing Then mPopup.Activate() : Exit Sub
            Dim host As Form = Nothing
            If Manager IsNot Nothing AndAlso Manager.DockWithinContainer IsNot Nothing Then host = Manager.DockWithinContainer.FindForm()
            If host Is Nothing Then host = Control.FindForm()
            If host Is Nothing Then Exit Sub
            Dim p As Point = Cursor.Position
            If Item.Owner IsNot Nothing Then p = Item.Owner.PointToScreen(New Point(Item.Bounds.Left, Item.Bounds.Bottom))
            ' Shown once the menu has closed, so closing the menu does not close the pop-up.
            host.BeginInvoke(New MethodInvoker(Sub() ShowPopup(host, p)))
        End Sub

        Private Sub ShowPopup(ByVal host As Form, ByVal p As Point)
            If mPopup IsNot Nothing OrElse Control Is Nothing Then Exit Sub
            mPopup = New PopupWindow(Me, host, Control, AllowTearaway)
            Dim wa As Rectangle = Screen.FromPoint(p).WorkingArea
            p.X = Math.Max(wa.Left, Math.Min(p.X, wa.Right - mPopup.Width))
            p.Y = Math.Max(wa.Top, Math.Min(p.Y, wa.Bottom - mPopup.Height))
            mPopup.Location = p
            mPopup.Show(host)
            mPopup.Activate()
        End Sub

        Friend Sub PopupClosed()
            mPopup = Nothing
        End Sub
    End Class

    Public Class ToolClickEventArgs
        Inherits EventArgs
        Public ReadOnly Property Tool As ToolBase
        Public Sub New(ByVal tool As ToolBase)
            Me.Tool = tool
        End Sub
    End Class

    ' Holds a PopupControlContainerTool's control while it is shown: a borderless drop-down that closes
    ' on a click outside it, when it loses focus or on Escape; or, torn away by its grip, a small tool window.
    Friend Class PopupWindow
        Inherits Form
        Implements IMessageFilter

        Private mTool As PopupControlContainerTool
        Private mHost As Form
        Private mCtl As Control
        Private WithEvents mGrip As Panel
        Private mTorn As Boolean
        Private mOpenBefore As New List(Of Form)   ' forms open before this one; any later one was opened from here

        Public Sub New(ByVal tool As PopupControlContainerTool, ByVal host As Form, ByVal ctl As Control, ByVal allowTear As Boolean)
            mTool = tool : mHost = host : mCtl = ctl
            AutoScaleMode = Windows.Forms.AutoScaleMode.None
            FormBorderStyle = Windows.Forms.FormBorderStyle.None
            ShowInTaskbar = False
            StartPosition = FormStartPosition.Manual
            KeyPreview = True
            Text = tool.SharedProps.Caption.Replace("&", "")
            BackColor = SystemColors.ControlDark
            Padding = New Padding(1)
            Dim body As New Panel
            body.Dock = DockStyle.Fill
            body.BackColor = SystemColors.Control
            ctl.Visible = False
            body.Controls.Add(ctl)
            ctl.Location = Point.Empty
            ctl.Visible = True
            Controls.Add(body)
            Dim gh As Integer = 0
            If allowTear Then
                mGrip = New Panel
                mGrip.Dock = DockStyle.Top
                mGrip.Height = 8
                mGrip.Cursor = Cursors.SizeAll
                mGrip.BackColor = SystemColors.ControlLight
                Controls.Add(mGrip)
                gh = mGrip.Height
            End If
            ClientSize = New Size(ctl.Width + 2, ctl.Height + 2 + gh)
            For Each f As Form In Application.OpenForms
                mOpenBefore.Add(f)
            Next
            Application.AddMessageFilter(Me)
        End Sub

        ' A mouse button pressed on another form (not one opened from here) closes the drop-down.
        Private Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
            If m.Msg <> &H201 AndAlso m.Msg <> &H204 AndAlso m.Msg <> &HA1 AndAlso m.Msg <> &HA4 Then Return False
            Dim c As Control = Control.FromChildHandle(m.HWnd)
            Dim f As Form = Nothing
            If c IsNot Nothing Then f = c.FindForm()
            If f Is Nothing OrElse mTorn OrElse Not Enabled OrElse Not mOpenBefore.Contains(f) Then Return False
            BeginInvoke(New MethodInvoker(AddressOf Close))
            Return False
        End Function

        Private Sub mGrip_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles mGrip.Paint
            Using p As New Pen(SystemColors.ControlDark)
                p.DashStyle = Drawing2D.DashStyle.Dot
                e.Graphics.DrawLine(p, 4, 3, mGrip.Width - 5, 3)
                e.Graphics.DrawLine(p, 4, 5, mGrip.Width - 5, 5)
            End Using
        End Sub

        ' Tearing away keeps the window open as a tool window until the user closes it.
        Private Sub mGrip_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles mGrip.MouseDown
            mTorn = True
            Dim sz As Size = mCtl.Size
            Controls.Remove(mGrip)
            Padding = Padding.Empty
            FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
            ClientSize = sz
            Activate()
        End Sub

        Protected Overrides Sub OnDeactivate(ByVal e As EventArgs)
            MyBase.OnDeactivate(e)
            If Not mTorn AndAlso IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf CloseIfInactive))
        End Sub
        Private Sub CloseIfInactive()
            ' A modal dialog opened from the panel disables this window; the drop-down stays then.
            If IsDisposed OrElse mTorn OrElse Not Enabled OrElse Form.ActiveForm Is Me Then Exit Sub
            If Form.ActiveForm IsNot Nothing AndAlso Not mOpenBefore.Contains(Form.ActiveForm) Then Exit Sub
            Close()
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.KeyCode = Keys.Escape Then e.Handled = True : Close()
        End Sub

        ' The control goes back to the host form, hidden.
        Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
            MyBase.OnFormClosed(e)
            Application.RemoveMessageFilter(Me)
            mCtl.Visible = False
            If Not (mHost.IsDisposed OrElse mHost.Disposing) Then mHost.Controls.Add(mCtl)
            mTool.PopupClosed()
        End Sub
    End Class

End Namespace
