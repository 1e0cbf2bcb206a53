' Stand-in for Infragistics.Win.UltraWinTabControl (a tab strip over pages): written from its callers in src/.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports Infragistics.Win

Namespace Infragistics.Win.UltraWinTabControl

    ''' <summary>
    ''' Only two styles exist in this stub, while the library's enumeration offers many more tab
    ''' styles.
    ''' </summary>
    Public Enum UltraTabControlStyle
        [Default]
        VisualStudio
    End Enum

    ' The page shown while its tab is selected.
    Public Class UltraTabPageControl
        Inherits Panel
    End Class

    ' Its controls are shown on every page.
    Public Class UltraTabSharedControlsPage
        Inherits Panel
    End Class

    Public Class UltraTab
        Friend mOwner As UltraTabControl
        Public Property Key As String
        Public Property Text As String = ""
        Public Property TabPage As UltraTabPageControl

        ' Position in the Tabs collection, -1 when not in one.
        Public ReadOnly Property Index() As Integer
            Get
                If mOwner Is Nothing Then Return -1
                Return mOwner.Tabs.IndexOf(Me)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' This collection finds a tab only by index or by the tab object itself, while the library's
    ''' tabs collection also finds a tab by its Key.
    ''' </summary>
    Public Class UltraTabsCollection
        Inherits Collection(Of UltraTab)
        Private mOwner As UltraTabControl

        Friend Sub New(ByVal owner As UltraTabControl)
            mOwner = owner
        End Sub

        Public Sub AddRange(ByVal tabs() As UltraTab)
            For Each t As UltraTab In tabs
                Add(t)
            Next
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As UltraTab)
            MyBase.InsertItem(index, item)
            item.mOwner = mOwner
            mOwner.TabsChanged()
        End Sub
        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            Me(index).mOwner = Nothing
            MyBase.RemoveItem(index)
            mOwner.TabsChanged()
        End Sub
        Protected Overrides Sub ClearItems()
            For Each t As UltraTab In Me
                t.mOwner = Nothing
            Next
            MyBase.ClearItems()
            mOwner.TabsChanged()
        End Sub
    End Class

    ''' <summary>
    ''' These arguments carry only the newly selected tab, while the library's also give the tab
    ''' that was selected before.
    ''' </summary>
    Public Class SelectedTabChangedEventArgs
        Inherits EventArgs
        Public ReadOnly Property Tab As UltraTab
        Public Sub New(ByVal tab As UltraTab)
            Me.Tab = tab
        End Sub
    End Class

    ' Draws the tabs in a strip at the top and shows the selected tab's page below it.
    Public Class UltraTabControl
        Inherits Control
        Implements ISupportInitialize

        Private Const TabHeight As Integer = 21
        Private mSelected As UltraTab
        Private mInit As Boolean
        Private WithEvents mActiveAppearance As New Appearance
        Private mShared As New List(Of Control)
        Public Property SharedControlsPage As UltraTabSharedControlsPage
        ''' <summary>
        ''' Style and UseFlatMode are only stored here and OnPaint never reads them, so every tab
        ''' strip is drawn alike, whereas in the library both change how the tabs look.
        ''' </summary>
        Public Property Style As UltraTabControlStyle
        Public Property UseFlatMode As DefaultableBoolean
        Public Event SelectedTabChanged(ByVal sender As Object, ByVal e As SelectedTabChangedEventArgs)

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer, True)
            Tabs = New UltraTabsCollection(Me)
        End Sub

        Public ReadOnly Property Tabs As UltraTabsCollection

        Public Property ActiveTabAppearance() As Appearance
            Get
                Return mActiveAppearance
            End Get
            Set(ByVal value As Appearance)
                mActiveAppearance = IIf(value Is Nothing, New Appearance, value)
                Invalidate()
            End Set
        End Property

        ' Selecting a tab shows its page (with the shared controls) and raises SelectedTabChanged.
        Public Property SelectedTab() As UltraTab
            Get
                Return mSelected
            End Get
            Set(ByVal value As UltraTab)
                If value Is mSelected Then Exit Property
                mSelected = value
                If SharedControlsPage IsNot Nothing Then
                    SharedControlsPage.Visible = False
                    For Each c As Control In SharedControlsPage.Controls
                        mShared.Add(c)
                    Next
                End If
                For Each t As UltraTab In Tabs
                    If t.TabPage IsNot Nothing AndAlso t IsNot value Then t.TabPage.Visible = False
                Next
                If value IsNot Nothing AndAlso value.TabPage IsNot Nothing Then
                    Dim pg As UltraTabPageControl = value.TabPage
                    If pg.Parent IsNot Me Then Controls.Add(pg)
                    pg.Bounds = PageBounds()
                    For Each c As Control In mShared
                        pg.Controls.Add(c) : c.BringToFront()
                    Next
                    pg.Visible = True
                    pg.BringToFront()
                End If
                Invalidate()
                RaiseEvent SelectedTabChanged(Me, New SelectedTabChangedEventArgs(value))
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            mInit = True
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            mInit = False
            TabsChanged()
        End Sub

        ' Keeps a valid tab selected once the tabs are all in place.
        Friend Sub TabsChanged()
            Invalidate()
            If mInit Then Exit Sub
            If mSelected IsNot Nothing AndAlso Tabs.Contains(mSelected) Then Exit Sub
            If Tabs.Count > 0 Then SelectedTab = Tabs(0) Else SelectedTab = Nothing
        End Sub

        Private Function PageBounds() As Rectangle
            Return New Rectangle(2, TabHeight, Math.Max(0, Width - 4), Math.Max(0, Height - TabHeight - 2))
        End Function

        Private Function TabBounds(ByVal i As Integer) As Rectangle
            Dim x As Integer = 2
            For j As Integer = 0 To i
                Dim w As Integer = TextRenderer.MeasureText(Tabs(j).Text, Font).Width + 16
                If j = i Then Return New Rectangle(x, 2, w, TabHeight - 2)
                x += w
            Next
        End Function

        Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
            MyBase.OnLayout(e)
            If mSelected IsNot Nothing AndAlso mSelected.TabPage IsNot Nothing Then mSelected.TabPage.Bounds = PageBounds()
        End Sub

        ''' <summary>
        ''' Tabs change here only on a mouse click, while the library also lets the keyboard move
        ''' between tabs.
        ''' </summary>
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            For i As Integer = 0 To Tabs.Count - 1
                If TabBounds(i).Contains(e.Location) Then
                    SelectedTab = Tabs(i)
                    Exit For
                End If
            Next
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            g.Clear(BackColor)
            Dim pr As Rectangle = PageBounds()
            pr.Inflate(1, 1)
            g.DrawRectangle(SystemPens.ControlDark, pr.X, pr.Y, pr.Width - 1, pr.Height - 1)
            For i As Integer = 0 To Tabs.Count - 1
                Dim r As Rectangle = TabBounds(i)
                Dim sel As Boolean = Tabs(i) Is mSelected
                If sel Then
                    r.Inflate(0, 1)
                    mActiveAppearance.FillBack(g, r, SystemColors.Window)
                End If
                g.DrawLines(SystemPens.ControlDark, New Point() {New Point(r.Left, r.Bottom), New Point(r.Left, r.Top), _
                    New Point(r.Right, r.Top), New Point(r.Right, r.Bottom)})
                If sel Then
                    Dim lc As Color = IIf(mActiveAppearance.BackColor.IsEmpty, SystemColors.Window, mActiveAppearance.BackColor)
                    Using p As New Pen(lc)
                        g.DrawLine(p, r.Left + 1, r.Bottom, r.Right - 1, r.Bottom)
                    End Using
                End If
                TextRenderer.DrawText(g, Tabs(i).Text, Font, r, ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
            Next
        End Sub
    End Class

End Namespace
