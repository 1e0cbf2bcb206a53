' Stand-in for ComponentOne C1Preview: a print preview control, written from its callers in src/.
Imports System.Drawing.Printing

Namespace C1.Win.C1Preview

    ' The printer and page settings the previewed document prints with.
    Public Class C1PreviewPane
        Private mOwner As C1PrintPreviewControl
        Private mPageSettings As PageSettings
        Public ReadOnly PrinterSettings As New PrinterSettings

        Friend Sub New(ByVal owner As C1PrintPreviewControl)
            mOwner = owner
        End Sub
        Public Property PageSettings() As PageSettings
            Get
                Return mPageSettings
            End Get
            Set(ByVal value As PageSettings)
                mPageSettings = value
                mOwner.ApplySettings()
            End Set
        End Property
    End Class

    ' Shows the pages of Document one below the other, as wide as the control.
    ' Pages are rendered by PageRenderer because Mono's own preview does not turn landscape pages.
    ' It scrolls with its own scroll bar: Mono's AutoScroll throws on some sizes.
    Public Class C1PrintPreviewControl
        Inherits Control
        ''' <summary>
        ''' In this stub the control shows only the page bitmaps, scaled to the control's width,
        ''' with one scroll bar and no zoom, toolbar or page thumbnails. The library's
        ''' C1PrintPreviewControl has its own toolbar and navigation panel.
        ''' </summary>
        Private WithEvents mBar As New VScrollBar With {.Dock = DockStyle.Right}
        Private mPane As C1PreviewPane
        Private mDoc As PrintDocument
        Private mPages As New List(Of Bitmap)

        Public Sub New()
            mPane = New C1PreviewPane(Me)
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            BackColor = SystemColors.AppWorkspace
            Controls.Add(mBar)
        End Sub

        Public ReadOnly Property PreviewPane() As C1PreviewPane
            Get
                Return mPane
            End Get
        End Property

        Public Property Document() As PrintDocument
            Get
                Return mDoc
            End Get
            Set(ByVal value As PrintDocument)
                mDoc = value
                ApplySettings()
            End Set
        End Property

        ' Gives the document the pane's printer and page settings and renders its pages again.
        Friend Sub ApplySettings()
            For Each b As Bitmap In mPages
                b.Dispose()
            Next
            mPages.Clear()
            If mDoc IsNot Nothing Then
                mDoc.PrinterSettings = mPane.PrinterSettings
                If mPane.PageSettings IsNot Nothing Then
                    Dim ps As PageSettings = CType(mPane.PageSettings.Clone, PageSettings)
                    ps.PrinterSettings = mPane.PrinterSettings
                    mDoc.DefaultPageSettings = ps
                End If
                Dim old As PrintController = mDoc.PrintController, pr As New PageRenderer
                mDoc.PrintController = pr
                Try
                    mDoc.Print()
                Finally
                    mDoc.PrintController = old
                End Try
                mPages = pr.Pages
            End If
            OnResize(EventArgs.Empty)
        End Sub

        Private Function Scale(ByVal b As Bitmap) As Single
            Return Math.Max(0.05F, CSng(ClientSize.Width - mBar.Width - 24) / b.Width)
        End Function

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            Dim h As Integer = 12
            For Each b As Bitmap In mPages
                h += CInt(b.Height * Scale(b)) + 12
            Next
            mBar.LargeChange = Math.Max(1, ClientSize.Height)
            mBar.Maximum = Math.Max(0, h - 1)
            mBar.Value = Math.Min(mBar.Value, Math.Max(0, h - mBar.LargeChange))
            Invalidate()
        End Sub

        Private Sub mBar_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles mBar.ValueChanged
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            mBar.Value = Math.Max(0, Math.Min(mBar.Value - e.Delta, mBar.Maximum - mBar.LargeChange + 1))
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim y As Integer = 12 - mBar.Value
            For Each b As Bitmap In mPages
                Dim r As New Rectangle(12, y, CInt(b.Width * Scale(b)), CInt(b.Height * Scale(b)))
                e.Graphics.FillRectangle(Brushes.DimGray, r.X + 3, r.Y + 3, r.Width, r.Height)
                e.Graphics.DrawImage(b, r)
                y += r.Height + 12
            Next
        End Sub

        ' Draws each page on a white bitmap of the paper's size (1 pixel = 1/100 inch), turned for landscape.
        Private Class PageRenderer
            Inherits PrintController
            Public Pages As New List(Of Bitmap)
            Public Overrides ReadOnly Property IsPreview() As Boolean
                Get
                    Return True
                End Get
            End Property
            Public Overrides Function OnStartPage(ByVal document As PrintDocument, ByVal e As PrintPageEventArgs) As Graphics
                Dim ps As PageSettings = e.PageSettings
                Dim w As Integer = ps.PaperSize.Width, h As Integer = ps.PaperSize.Height
                Dim b As New Bitmap(If(ps.Landscape, h, w), If(ps.Landscape, w, h))
                b.SetResolution(100, 100)
                Pages.Add(b)
                Dim g As Graphics = Graphics.FromImage(b)
                g.Clear(Color.White)
                Return g
            End Function
            Public Overrides Sub OnEndPage(ByVal document As PrintDocument, ByVal e As PrintPageEventArgs)
                e.Graphics.Dispose()
            End Sub
        End Class
    End Class

End Namespace
