' Stand-in for ComponentOne C1FlexGrid: a custom-painted grid control written from its callers in src/.
Imports System.ComponentModel

Namespace C1.Win.C1FlexGrid

    Public Class C1FlexGrid
        Inherits Control
        Implements ISupportInitialize

        Private mRows As RowCollection
        Private mCols As ColumnCollection
        Private WithEvents mStyles As CellStyleCollection
        Private WithEvents mVS As New VScrollBar
        Private WithEvents mHS As New HScrollBar
        Private WithEvents mEditor As New TextBox
        Private mRow As Integer = 1
        Private mCol As Integer = 1
        Private mScroll As Point            ' pixels scrolled, positive
        Private mEditRow As Integer = -1    ' cell being edited, -1 when none
        Private mEditCol As Integer = -1
        Private mButtonMode As Boolean      ' editing shows the cell button instead of a text box
        Private mColumnInfo As String = ""
        Private mBorderStyle As Util.BaseControls.BorderStyleEnum = Util.BaseControls.BorderStyleEnum.FixedSingle
        Private mRedraw As Boolean = True
        Private mInit As Boolean
        Private mUpdatingBars As Boolean
        Private mNeedV, mNeedH As Boolean   ' scroll bars shown (Visible reads False while the form is hidden)
        Private mExtendLastCol As Boolean
        Private mSelectionMode As SelectionModeEnum
        Private mSearch As String = ""
        Private mSearchTime As Date

        Public AllowEditing As Boolean = True
        Public AllowMerging As AllowMergingEnum
        Public AllowSorting As AllowSortingEnum = AllowSortingEnum.SingleColumn
        Public AutoSearch As AutoSearchEnum
        Public KeyActionTab As KeyActionEnum
        Public FocusRect As FocusRectEnum = FocusRectEnum.Light
        Public DrawMode As DrawModeEnum
        Public CellButtonImage As Image
        ' The list read when an edit starts: "..." or "|..." shows the cell button, anything else a text box.
        Public ComboList As String = ""

        Public Event BeforeRowColChange(ByVal sender As Object, ByVal e As RangeEventArgs)
        Public Event AfterRowColChange(ByVal sender As Object, ByVal e As RangeEventArgs)
        Public Event BeforeEdit(ByVal sender As Object, ByVal e As RowColEventArgs)
        Public Event AfterEdit(ByVal sender As Object, ByVal e As RowColEventArgs)
        Public Event CellButtonClick(ByVal sender As Object, ByVal e As RowColEventArgs)
        Public Event AfterScroll(ByVal sender As Object, ByVal e As RangeEventArgs)
        Public Event OwnerDrawCell(ByVal sender As Object, ByVal e As OwnerDrawCellEventArgs)

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            mStyles = New CellStyleCollection
            mRows = New RowCollection(Me)
            mCols = New ColumnCollection(Me)
            mRows.Count = 50
            mCols.Count = 10
            mRow = 1 : mCol = 1
            BackColor = SystemColors.Window
            mVS.Visible = False : mHS.Visible = False
            mVS.TabStop = False : mHS.TabStop = False
            mEditor.Visible = False
            mEditor.BorderStyle = Windows.Forms.BorderStyle.None
            Controls.Add(mVS) : Controls.Add(mHS) : Controls.Add(mEditor)
        End Sub

#Region "Properties"
        Public ReadOnly Property Rows() As RowCollection
            Get
                Return mRows
            End Get
        End Property
        Public ReadOnly Property Cols() As ColumnCollection
            Get
                Return mCols
            End Get
        End Property
        Public Property Styles() As CellStyleCollection
            Get
                Return mStyles
            End Get
            Set(ByVal value As CellStyleCollection)
                mStyles = value
                Invalidate()
            End Set
        End Property
        Public Property BorderStyle() As Util.BaseControls.BorderStyleEnum
            Get
                Return mBorderStyle
            End Get
            Set(ByVal value As Util.BaseControls.BorderStyleEnum)
                mBorderStyle = value
                If IsHandleCreated Then RecreateHandle()
                LayoutChanged()
            End Set
        End Property
        ' The last column is widened to fill the grid.
        Public Property ExtendLastCol() As Boolean
            Get
                Return mExtendLastCol
            End Get
            Set(ByVal value As Boolean)
                mExtendLastCol = value
                LayoutChanged()
            End Set
        End Property
        Public Property SelectionMode() As SelectionModeEnum
            Get
                Return mSelectionMode
            End Get
            Set(ByVal value As SelectionModeEnum)
                mSelectionMode = value
                Invalidate()
            End Set
        End Property
        ' False holds painting until set back to True.
        Public Property Redraw() As Boolean
            Get
                Return mRedraw
            End Get
            Set(ByVal value As Boolean)
                mRedraw = value
                If value Then LayoutChanged()
            End Set
        End Property
        ' Current row, -1 for none. Setting it raises BeforeRowColChange and AfterRowColChange.
        Public Property Row() As Integer
            Get
                Return mRow
            End Get
            Set(ByVal value As Integer)
                If value < -1 OrElse value >= mRows.Count Then Throw New ArgumentOutOfRangeException("Row")
                Dim c As Integer = mCol
                If value >= 0 AndAlso c < 0 AndAlso mCols.Count > 0 Then c = Math.Min(mCols.Fixed, mCols.Count - 1)
                SelectCell(value, c)
            End Set
        End Property
        Public Property Col() As Integer
            Get
                Return mCol
            End Get
            Set(ByVal value As Integer)
                If value < -1 OrElse value >= mCols.Count Then Throw New ArgumentOutOfRangeException("Col")
                SelectCell(mRow, value)
            End Set
        End Property
        ' The last column that shows, even in part.
        Public ReadOnly Property RightCol() As Integer
            Get
                Dim v As Rectangle = ViewRect()
                Dim last As Integer = -1
                For c As Integer = 0 To mCols.Count - 1
                    If ColSize(c) > 0 AndAlso ColScreenX(c) < v.Right Then last = c
                Next
                Return last
            End Get
        End Property
        ' Like the vendor grid, the offset is negative when scrolled.
        Public Property ScrollPosition() As Point
            Get
                Return New Point(-mScroll.X, -mScroll.Y)
            End Get
            Set(ByVal value As Point)
                SetScroll(-value.X, -value.Y)
            End Set
        End Property
        ' e.g. "4,1,0,0,0,75,Columns:0{Width:31;Caption:"No";TextAlignFixed:CenterCenter;}<tab>1{...}":
        ' column count, fixed column count, then per column Width, Name, Caption, TextAlign,
        ' TextAlignFixed, DataType and ImageAlign.
        Public Property ColumnInfo() As String
            Get
                Return mColumnInfo
            End Get
            Set(ByVal value As String)
                mColumnInfo = value
                Dim p As Integer = value.IndexOf("Columns:")
                Dim head() As String = If(p >= 0, value.Substring(0, p), value).Split(","c)
                If head.Length > 0 AndAlso IsNumeric(head(0)) Then mCols.Count = CInt(head(0))
                If head.Length > 1 AndAlso IsNumeric(head(1)) Then mCols.Fixed = CInt(head(1))
                If p < 0 Then Return
                Dim idx As Integer = -1, key As String = "", tok As String = "", q As Boolean = False
                For Each ch As Char In value.Substring(p + 8)
                    If q Then
                        If ch = """"c Then q = False Else tok &= ch
                    ElseIf ch = """"c Then
                        q = True
                    ElseIf ch = "{"c Then
                        idx = CInt(tok) : tok = "" : key = ""
                    ElseIf ch = ":"c AndAlso idx >= 0 AndAlso key = "" Then
                        key = tok : tok = ""
                    ElseIf ch = ";"c Then
                        If idx >= 0 AndAlso idx < mCols.Count Then ApplyColumnProp(idx, key, tok)
                        key = "" : tok = ""
                    ElseIf ch = "}"c OrElse ch = ControlChars.Tab Then
                        idx = If(ch = "}"c, -1, idx) : key = "" : tok = ""
                    Else
                        tok &= ch
                    End If
                Next
                LayoutChanged()
            End Set
        End Property

        Private Sub ApplyColumnProp(ByVal c As Integer, ByVal key As String, ByVal v As String)
            Dim col As Column = mCols(c)
            Select Case key
                Case "Width" : col.Width = CInt(v)
                Case "Name" : col.Name = v
                Case "Caption" : If mRows.Count > 0 Then SetData(0, c, v)
                Case "TextAlign" : col.OwnStyle(False).TextAlign = [Enum].Parse(GetType(TextAlignEnum), v)
                Case "TextAlignFixed" : col.OwnStyle(True).TextAlign = [Enum].Parse(GetType(TextAlignEnum), v)
                Case "ImageAlign" : col.OwnStyle(False).ImageAlign = [Enum].Parse(GetType(TextAlignEnum), v)
                Case "DataType" : col.OwnStyle(False).DataType = Type.GetType(v)
            End Select
        End Sub
#End Region

#Region "Data"
        Private Function CellOf(ByVal r As Integer, ByVal c As Integer, ByVal create As Boolean) As CellData
            Return mRows(r).Cell(mCols(c), create)
        End Function

        Default Public Property Item(ByVal r As Integer, ByVal c As Integer) As Object
            Get
                Return GetData(r, c)
            End Get
            Set(ByVal value As Object)
                SetData(r, c, value)
            End Set
        End Property

        Public Function GetData(ByVal r As Integer, ByVal c As Integer) As Object
            Dim d As CellData = CellOf(r, c, False)
            If d Is Nothing Then Return Nothing
            Return d.Data
        End Function

        ' The value is converted to the cell's DataType when it can be; otherwise it is kept as given.
        Public Function SetData(ByVal r As Integer, ByVal c As Integer, ByVal v As Object) As Boolean
            Dim t As Type = CellProp(r, c, "DataType")
            If t IsNot Nothing AndAlso v IsNot Nothing AndAlso Not t.IsInstanceOfType(v) AndAlso TypeOf v Is IConvertible Then
                Try
                    v = Convert.ChangeType(v, t)
                Catch ex As Exception
                End Try
            End If
            CellOf(r, c, True).Data = v
            Invalidate()
            Return True
        End Function

        ' The text the cell shows: the value with the style's Format applied.
        Public Function GetDataDisplay(ByVal r As Integer, ByVal c As Integer) As String
            Dim v As Object = GetData(r, c)
            If v Is Nothing Then Return ""
            Dim f As String = CellProp(r, c, "Format")
            If Not String.IsNullOrEmpty(f) Then
                Dim d As Decimal
                If TypeOf v Is String AndAlso Decimal.TryParse(CStr(v), d) Then v = d
                If TypeOf v Is IFormattable AndAlso Not TypeOf v Is String Then Return CType(v, IFormattable).ToString(f, Nothing)
            End If
            Return v.ToString
        End Function

        Private Function IsBoolCell(ByVal r As Integer, ByVal c As Integer) As Boolean
            Return CellProp(r, c, "DataType") Is GetType(Boolean)
        End Function

        Private Function IsCheckCell(ByVal r As Integer, ByVal c As Integer) As Boolean
            If IsBoolCell(r, c) Then Return True
            Dim d As CellData = CellOf(r, c, False)
            Return d IsNot Nothing AndAlso d.Check <> CheckEnum.None
        End Function

        ' In a Boolean cell the check state is the value itself.
        Public Sub SetCellCheck(ByVal r As Integer, ByVal c As Integer, ByVal check As CheckEnum)
            If IsBoolCell(r, c) Then
                SetData(r, c, check = CheckEnum.Checked)
            Else
                CellOf(r, c, True).Check = check
                Invalidate()
            End If
        End Sub

        Public Function GetCellCheck(ByVal r As Integer, ByVal c As Integer) As CheckEnum
            If IsBoolCell(r, c) Then
                Dim v As Object = GetData(r, c)
                Dim b As Boolean = False
                If TypeOf v Is Boolean Then b = v Else If v IsNot Nothing Then Boolean.TryParse(v.ToString, b)
                Return If(b, CheckEnum.Checked, CheckEnum.Unchecked)
            End If
            Dim d As CellData = CellOf(r, c, False)
            If d Is Nothing Then Return CheckEnum.None
            Return d.Check
        End Function

        ' The cell's own style, Nothing when it has none.
        Public Function GetCellStyle(ByVal r As Integer, ByVal c As Integer) As CellStyle
            Dim d As CellData = CellOf(r, c, False)
            Return If(d Is Nothing, Nothing, d.Style)
        End Function

        Public Sub SetCellStyle(ByVal r As Integer, ByVal c As Integer, ByVal s As CellStyle)
            CellOf(r, c, True).Style = s
            Invalidate()
        End Sub

        ' Inserts a row (at the end or at index) whose cells take the tab-separated parts of text.
        Public Sub AddItem(ByVal text As String, Optional ByVal index As Integer = -1)
            AddItem(CType(text.Split(ControlChars.Tab), Object()), index)
        End Sub

        Public Sub AddItem(ByVal items As Object(), Optional ByVal index As Integer = -1)
            CancelEditing()
            If index < 0 Then index = mRows.Count
            mRows.Insert(index, New Row(Me))
            For c As Integer = 0 To Math.Min(items.Length, mCols.Count) - 1
                SetData(index, c, items(c))
            Next
            LayoutChanged()
        End Sub

        Public Sub RemoveItem(ByVal index As Integer)
            CancelEditing()
            mRows.RemoveAt(index)
            ClampCursor()
            LayoutChanged()
        End Sub

        ' The value of one style property for a cell: cell style, row style, column style (or the
        ' column's fixed alignment), then Fixed or Normal, then the grid's own Font and colours.
        Friend Function CellProp(ByVal r As Integer, ByVal c As Integer, ByVal key As String) As Object
            Dim fixed As Boolean = r < mRows.Fixed OrElse c < mCols.Fixed
            Dim d As CellData = CellOf(r, c, False)
            Dim chain() As CellStyle = {If(d Is Nothing, Nothing, d.Style), mRows(r).Style, If(fixed, mCols(c).mStyleFixed, mCols(c).Style)}
            For Each s As CellStyle In chain
                If s IsNot Nothing AndAlso s.mProps.ContainsKey(key) Then Return s.mProps(key)
            Next
            Dim v As Object = mStyles(If(fixed, CellStyleEnum.Fixed, CellStyleEnum.Normal)).GetV(key)
            If v IsNot Nothing Then Return v
            Select Case key
                Case "Font" : Return Font
                Case "BackColor" : Return BackColor
                Case "ForeColor" : Return ForeColor
            End Select
            Return Nothing
        End Function
#End Region

#Region "Layout"
        Friend Sub LayoutChanged()
            If mInit OrElse Not mRedraw OrElse mRows Is Nothing OrElse mCols Is Nothing OrElse Not IsHandleCreated Then Return
            UpdateScrollBars()
            PlaceEditor()
            Invalidate()
        End Sub

        Friend Sub ClampCursor()
            If mRow >= mRows.Count Then mRow = mRows.Count - 1
            If mCol >= mCols.Count Then mCol = mCols.Count - 1
        End Sub

        ' The border is the window's own (outside the client area), as the callers' cell positions assume.
        Protected Overrides ReadOnly Property CreateParams() As CreateParams
            Get
                Dim cp As CreateParams = MyBase.CreateParams
                If mBorderStyle = Util.BaseControls.BorderStyleEnum.FixedSingle Then cp.Style = cp.Style Or &H800000
                If mBorderStyle = Util.BaseControls.BorderStyleEnum.Fixed3D OrElse mBorderStyle = Util.BaseControls.BorderStyleEnum.Light3D Then cp.ExStyle = cp.ExStyle Or &H200
                Return cp
            End Get
        End Property

        ' The area the cells are drawn in: the client area beside the scroll bars.
        Private Function ViewRect() As Rectangle
            Return New Rectangle(0, 0, Math.Max(0, ClientSize.Width - If(mNeedV, mVS.Width, 0)), Math.Max(0, ClientSize.Height - If(mNeedH, mHS.Height, 0)))
        End Function

        Private Function RawRowSize(ByVal r As Integer) As Integer
            Dim rw As Row = mRows(r)
            If Not rw.Visible Then Return 0
            Return Math.Max(If(rw.Height < 0, mRows.DefaultSize, rw.Height), mRows.MinSize)
        End Function

        Private Function RawColSize(ByVal c As Integer) As Integer
            Dim cl As Column = mCols(c)
            If Not cl.Visible Then Return 0
            Return If(cl.Width < 0, mCols.DefaultSize, cl.Width)
        End Function

        Private Function Total(ByVal rowsAxis As Boolean, ByVal upTo As Integer) As Integer
            Dim t As Integer = 0
            For i As Integer = 0 To upTo - 1
                t += If(rowsAxis, RawRowSize(i), RawColSize(i))
            Next
            Return t
        End Function

        Private Function NoScrollRows() As Integer
            Return Math.Min(mRows.Fixed + mRows.Frozen, mRows.Count)
        End Function
        Private Function NoScrollCols() As Integer
            Return Math.Min(mCols.Fixed + mCols.Frozen, mCols.Count)
        End Function

        Friend Function RowTop(ByVal r As Integer) As Integer
            Return Total(True, r)
        End Function
        Friend Function ColLeft(ByVal c As Integer) As Integer
            Return Total(False, c)
        End Function

        ' Shown width: with ExtendLastCol the last visible column takes the room left over.
        Friend Function ColSize(ByVal c As Integer) As Integer
            Dim w As Integer = RawColSize(c)
            If mExtendLastCol AndAlso w > 0 Then
                For i As Integer = c + 1 To mCols.Count - 1
                    If RawColSize(i) > 0 Then Return w
                Next
                w += Math.Max(0, ViewRect().Width - Total(False, mCols.Count))
            End If
            Return w
        End Function

        Private Function RowScreenY(ByVal r As Integer) As Integer
            Return RowTop(r) - If(r >= NoScrollRows(), mScroll.Y, 0)
        End Function
        Private Function ColScreenX(ByVal c As Integer) As Integer
            Return ColLeft(c) - If(c >= NoScrollCols(), mScroll.X, 0)
        End Function

        Private Function CellRect(ByVal r As Integer, ByVal c As Integer) As Rectangle
            Return New Rectangle(ColScreenX(c), RowScreenY(r), ColSize(c), RawRowSize(r))
        End Function

        ' The cell's rectangle in client coordinates; show scrolls it into view first.
        Public Function GetCellRect(ByVal r As Integer, ByVal c As Integer, ByVal show As Boolean) As Rectangle
            If show Then ShowCell(r, c)
            Return CellRect(r, c)
        End Function

        ' Finds the cell under a client point; -1 when none.
        Private Sub HitTest(ByVal p As Point, ByRef r As Integer, ByRef c As Integer)
            r = -1 : c = -1
            Dim v As Rectangle = ViewRect()
            If Not v.Contains(p) Then Return
            Dim fixH As Integer = Total(True, NoScrollRows()), fixW As Integer = Total(False, NoScrollCols())
            Dim y As Integer = p.Y, x As Integer = p.X
            If y >= fixH Then y += mScroll.Y
            If x >= fixW Then x += mScroll.X
            Dim t As Integer = 0
            For i As Integer = 0 To mRows.Count - 1
                t += RawRowSize(i)
                If y < t Then r = i : Exit For
            Next
            t = 0
            For i As Integer = 0 To mCols.Count - 1
                t += ColSize(i)
                If x < t Then c = i : Exit For
            Next
            If r < 0 Then c = -1
            If c < 0 Then r = -1
        End Sub

        Private Sub UpdateScrollBars()
            Dim cw As Integer = ClientSize.Width, ch As Integer = ClientSize.Height
            Dim tw As Integer = Total(False, mCols.Count), th As Integer = Total(True, mRows.Count)
            Dim sw As Integer = SystemInformation.VerticalScrollBarWidth, sh As Integer = SystemInformation.HorizontalScrollBarHeight
            Dim needV As Boolean = th > ch
            Dim needH As Boolean = tw > cw - If(needV, sw, 0)
            needV = th > ch - If(needH, sh, 0)
            mUpdatingBars = True
            mNeedV = needV : mNeedH = needH
            mVS.Visible = needV : mHS.Visible = needH
            Dim v As Rectangle = ViewRect()
            If needV Then mVS.SetBounds(v.Right, 0, sw, v.Height)
            If needH Then mHS.SetBounds(0, v.Bottom, v.Width, sh)
            mScroll.Y = SetBar(mVS, needV, th - Total(True, NoScrollRows()), v.Height - Total(True, NoScrollRows()), mScroll.Y)
            mScroll.X = SetBar(mHS, needH, tw - Total(False, NoScrollCols()), v.Width - Total(False, NoScrollCols()), mScroll.X)
            mUpdatingBars = False
        End Sub

        ' Sets up a scroll bar for content of the given length seen through view; returns the clamped offset.
        Private Function SetBar(ByVal bar As ScrollBar, ByVal need As Boolean, ByVal content As Integer, ByVal view As Integer, ByVal pos As Integer) As Integer
            view = Math.Max(1, view)
            pos = If(need, Math.Max(0, Math.Min(pos, content - view)), 0)
            bar.Minimum = 0
            bar.Maximum = Math.Max(0, content - 1)
            bar.LargeChange = view
            bar.SmallChange = mRows.DefaultSize
            bar.Value = Math.Min(pos, bar.Maximum)
            Return pos
        End Function

        Private Sub SetScroll(ByVal x As Integer, ByVal y As Integer)
            Dim old As CellRange = TopLeft()
            Dim oldScroll As Point = mScroll
            mScroll = New Point(x, y)
            UpdateScrollBars()
            If mScroll = oldScroll Then Return
            PlaceEditor()
            Invalidate()
            OnAfterScroll(New RangeEventArgs(old, TopLeft()))
        End Sub

        ' The first scrolling cell in view.
        Private Function TopLeft() As CellRange
            Dim r, c As Integer
            HitTest(New Point(Total(False, NoScrollCols()), Total(True, NoScrollRows())), r, c)
            Return New CellRange(r, c)
        End Function

        ' Scrolls so that the cell shows.
        Private Sub ShowCell(ByVal r As Integer, ByVal c As Integer)
            Dim v As Rectangle = ViewRect(), x As Integer = mScroll.X, y As Integer = mScroll.Y
            If r >= NoScrollRows() AndAlso r < mRows.Count Then
                Dim top As Integer = RowTop(r) - Total(True, NoScrollRows()), len As Integer = v.Height - Total(True, NoScrollRows())
                If top + RawRowSize(r) > y + len Then y = top + RawRowSize(r) - len
                If top < y Then y = top
            End If
            If c >= NoScrollCols() AndAlso c < mCols.Count Then
                Dim left As Integer = ColLeft(c) - Total(False, NoScrollCols()), len As Integer = v.Width - Total(False, NoScrollCols())
                If left + ColSize(c) > x + len Then x = left + ColSize(c) - len
                If left < x Then x = left
            End If
            SetScroll(x, y)
        End Sub

        Private Sub Bars_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles mVS.ValueChanged, mHS.ValueChanged
            If Not mUpdatingBars Then SetScroll(mHS.Value, mVS.Value)
        End Sub

        Private Sub mStyles_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles mStyles.Changed
            Invalidate()
        End Sub

        Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
            MyBase.OnHandleCreated(e)
            LayoutChanged()
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            LayoutChanged()
        End Sub

        Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
            MyBase.OnFontChanged(e)
            Invalidate()
        End Sub

        Private Shared Function Measure(ByVal s As String, ByVal f As Font) As SizeF
            Using bmp As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(bmp)
                Return g.MeasureString(If(s = "", " ", s), f)
            End Using
        End Function

        Public Sub AutoSizeCols()
            AutoSizeCols(0)
        End Sub

        ' Fits every column to its widest text (all rows), plus extra pixels.
        Public Sub AutoSizeCols(ByVal extra As Integer)
            For c As Integer = 0 To mCols.Count - 1
                Dim w As Integer = 0
                For r As Integer = 0 To mRows.Count - 1
                    If IsBoolCell(r, c) Then
                        w = Math.Max(w, 14)
                    ElseIf GetDataDisplay(r, c) <> "" Then
                        w = Math.Max(w, CInt(Math.Ceiling(Measure(GetDataDisplay(r, c), CellProp(r, c, "Font")).Width)))
                    End If
                Next
                mCols(c).Width = w + 6 + extra
            Next
        End Sub

        ' Rows whose text needs more than Rows.DefaultSize get the height it needs; the others go back to the default.
        Public Sub AutoSizeRows()
            For r As Integer = 0 To mRows.Count - 1
                Dim h As Integer = 0
                For c As Integer = 0 To mCols.Count - 1
                    h = Math.Max(h, CInt(Math.Ceiling(Measure(GetDataDisplay(r, c), CellProp(r, c, "Font")).Height)) + 4)
                Next
                mRows(r).Height = If(h > mRows.DefaultSize, h, -1)
            Next
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            mInit = True
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            mInit = False
            LayoutChanged()
        End Sub
#End Region

#Region "Painting"
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            If Not mRedraw Then Return
            Dim g As Graphics = e.Graphics
            g.Clear(BackColor)
            Dim v As Rectangle = ViewRect()
            Dim fixH As Integer = Total(True, NoScrollRows()), fixW As Integer = Total(False, NoScrollCols())
            Dim cw(mCols.Count) As Integer
            For c As Integer = 0 To mCols.Count - 1
                cw(c) = ColSize(c)
            Next
            ' Scrolling cells first, then the non-scrolling rows, columns and corner over them.
            For pass As Integer = 0 To 3
                Dim fr As Boolean = (pass And 1) = 1, fc As Boolean = (pass And 2) = 2
                Dim clip As Rectangle = Rectangle.FromLTRB(If(fc, 0, fixW), If(fr, 0, fixH), If(fc, fixW, v.Right), If(fr, fixH, v.Bottom))
                clip.Intersect(v)
                If clip.Width <= 0 OrElse clip.Height <= 0 Then Continue For
                g.SetClip(clip)
                Dim y As Integer = If(fr, 0, fixH - mScroll.Y)
                For r As Integer = If(fr, 0, NoScrollRows()) To If(fr, NoScrollRows(), mRows.Count) - 1
                    Dim h As Integer = RawRowSize(r)
                    If y >= clip.Bottom Then Exit For
                    If h > 0 AndAlso y + h > clip.Top Then
                        Dim x As Integer = If(fc, 0, fixW - mScroll.X)
                        For c As Integer = If(fc, 0, NoScrollCols()) To If(fc, NoScrollCols(), mCols.Count) - 1
                            If x >= clip.Right Then Exit For
                            If cw(c) > 0 AndAlso x + cw(c) > clip.Left Then PaintCell(g, r, c, New Rectangle(x, y, cw(c), h))
                            x += cw(c)
                        Next
                    End If
                    y += h
                Next
            Next
            g.ResetClip()
            If mNeedV AndAlso mNeedH Then g.FillRectangle(SystemBrushes.Control, mVS.Left, mHS.Top, mVS.Width, mHS.Height)
        End Sub

        Private Sub PaintCell(ByVal g As Graphics, ByVal r As Integer, ByVal c As Integer, ByVal rc As Rectangle)
            If DrawMode = DrawModeEnum.OwnerDraw Then
                Dim e As New OwnerDrawCellEventArgs(Me, g, r, c, rc)
                RaiseEvent OwnerDrawCell(Me, e)
                If e.Handled Then Return
            End If
            DrawCellParts(g, r, c, rc, DrawCellFlags.All)
        End Sub

        Private Function IsHighlighted(ByVal r As Integer, ByVal c As Integer) As Boolean
            Return mSelectionMode = SelectionModeEnum.Row AndAlso r = mRow AndAlso r >= mRows.Fixed AndAlso c >= mCols.Fixed
        End Function

        ' Where the check box of a check cell is drawn.
        Private Function CheckRect(ByVal r As Integer, ByVal c As Integer, ByVal rc As Rectangle) As Rectangle
            Return AlignBox(CellProp(r, c, "ImageAlign"), Rectangle.Inflate(rc, -2, -2), New Size(13, 13))
        End Function

        Private Shared Function AlignBox(ByVal a As TextAlignEnum, ByVal rc As Rectangle, ByVal sz As Size) As Rectangle
            Dim h As Integer = CInt(a) \ 3, v As Integer = CInt(a) Mod 3
            Dim x As Integer = If(h = 1, rc.X + (rc.Width - sz.Width) \ 2, If(h = 2, rc.Right - sz.Width, rc.X))
            Dim y As Integer = If(v = 0, rc.Y, If(v = 1, rc.Y + (rc.Height - sz.Height) \ 2, rc.Bottom - sz.Height))
            Return New Rectangle(x, y, sz.Width, sz.Height)
        End Function

        Private Function ButtonRect(ByVal rc As Rectangle) As Rectangle
            Dim w As Integer = If(CellButtonImage Is Nothing, 16, CellButtonImage.Width + 6)
            w = Math.Min(w, rc.Width)
            Return New Rectangle(rc.Right - w, rc.Y, w, rc.Height - 1)
        End Function

        Friend Sub DrawCellParts(ByVal g As Graphics, ByVal r As Integer, ByVal c As Integer, ByVal rc As Rectangle, ByVal flags As DrawCellFlags)
            Dim hi As Boolean = IsHighlighted(r, c)
            If (flags And DrawCellFlags.Background) <> 0 Then
                Using br As New SolidBrush(If(hi, SystemColors.Highlight, CType(CellProp(r, c, "BackColor"), Color)))
                    g.FillRectangle(br, rc)
                End Using
            End If
            If (flags And DrawCellFlags.Border) <> 0 Then
                Dim dir As BorderDirEnum = CellProp(r, c, "Border.Direction"), bw As Integer = CellProp(r, c, "Border.Width")
                Using br As New SolidBrush(CType(CellProp(r, c, "Border.Color"), Color))
                    If dir <> BorderDirEnum.Vertical Then g.FillRectangle(br, rc.X, rc.Bottom - bw, rc.Width, bw)
                    If dir <> BorderDirEnum.Horizontal Then g.FillRectangle(br, rc.Right - bw, rc.Y, bw, rc.Height)
                End Using
            End If
            If (flags And DrawCellFlags.Content) = 0 Then Return
            Dim textRect As Rectangle = Rectangle.Inflate(rc, -2, -1)
            If IsCheckCell(r, c) Then
                Dim cb As Rectangle = CheckRect(r, c, rc)
                ControlPaint.DrawCheckBox(g, cb, If(GetCellCheck(r, c) = CheckEnum.Checked, ButtonState.Checked, ButtonState.Normal) Or ButtonState.Flat)
                If IsBoolCell(r, c) Then textRect = Rectangle.Empty Else textRect = Rectangle.FromLTRB(cb.Right + 2, textRect.Top, textRect.Right, textRect.Bottom)
            End If
            If mButtonMode AndAlso r = mEditRow AndAlso c = mEditCol Then
                Dim b As Rectangle = ButtonRect(rc)
                textRect.Width = Math.Max(0, b.X - textRect.X)
                ControlPaint.DrawButton(g, b, ButtonState.Normal)
                If CellButtonImage IsNot Nothing Then
                    g.DrawImage(CellButtonImage, AlignBox(TextAlignEnum.CenterCenter, b, CellButtonImage.Size))
                Else
                    Using sf As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                        g.DrawString("...", Font, SystemBrushes.ControlText, b, sf)
                    End Using
                End If
            End If
            Dim s As String = GetDataDisplay(r, c)
            If s <> "" AndAlso textRect.Width > 0 Then
                Dim a As Integer = CType(CellProp(r, c, "TextAlign"), TextAlignEnum)
                Dim h As Integer = a \ 3
                If h = 3 Then
                    Dim v As Object = GetData(r, c)
                    Select Case Type.GetTypeCode(v.GetType)
                        Case TypeCode.SByte To TypeCode.Decimal : h = 2
                        Case Else : h = 0
                    End Select
                End If
                Using sf As New StringFormat, br As New SolidBrush(If(hi, SystemColors.HighlightText, CType(CellProp(r, c, "ForeColor"), Color)))
                    sf.Alignment = CType(h, StringAlignment)
                    sf.LineAlignment = CType(a Mod 3, StringAlignment)
                    If Not s.Contains(vbLf) Then sf.FormatFlags = StringFormatFlags.NoWrap
                    g.DrawString(s, CType(CellProp(r, c, "Font"), Font), br, textRect, sf)
                End Using
            End If
            If r = mRow AndAlso c = mCol AndAlso FocusRect <> FocusRectEnum.None AndAlso r >= mRows.Fixed AndAlso c >= mCols.Fixed Then
                Using p As New Pen(SystemColors.Highlight, 2)
                    g.DrawRectangle(p, rc.X + 1, rc.Y + 1, rc.Width - 2, rc.Height - 2)
                End Using
            End If
        End Sub
#End Region

#Region "Current cell and editing"
        ' Moves the cursor, raising BeforeRowColChange (which may cancel) and AfterRowColChange.
        Private Function SelectCell(ByVal r As Integer, ByVal c As Integer) As Boolean
            If r = mRow AndAlso c = mCol Then Return True
            FinishEditing(True, False)
            Dim oldR As New CellRange(mRow, mCol), newR As New CellRange(r, c)
            Dim e As New RangeEventArgs(oldR, newR)
            OnBeforeRowColChange(e)
            If e.Cancel Then Return False
            mRow = r : mCol = c
            If r >= 0 AndAlso c >= 0 Then ShowCell(r, c)
            Invalidate()
            RaiseEvent AfterRowColChange(Me, New RangeEventArgs(oldR, newR))
            Return True
        End Function

        Private Function IsDataCell(ByVal r As Integer, ByVal c As Integer) As Boolean
            Return r >= mRows.Fixed AndAlso c >= mCols.Fixed AndAlso r < mRows.Count AndAlso c < mCols.Count
        End Function

        ' Raises BeforeEdit; unless cancelled, shows the cell button or a text box over the cell.
        Private Sub StartEditing(ByVal r As Integer, ByVal c As Integer, Optional ByVal typed As String = Nothing)
            If Not AllowEditing OrElse Not IsDataCell(r, c) OrElse IsCheckCell(r, c) Then Return
            FinishEditing(True, False)
            If Not SelectCell(r, c) Then Return
            Dim e As New RowColEventArgs(r, c)
            OnBeforeEdit(e)
            If e.Cancel Then Return
            mEditRow = r : mEditCol = c
            If ComboList = "..." OrElse ComboList = "|..." Then
                mButtonMode = True
                Invalidate()
                Return
            End If
            mButtonMode = False
            mEditor.Font = CellProp(r, c, "Font")
            mEditor.BackColor = CellProp(r, c, "BackColor")
            mEditor.ForeColor = CellProp(r, c, "ForeColor")
            Dim v As Object = GetData(r, c)
            mEditor.Text = If(typed, If(v Is Nothing, "", v.ToString))
            PlaceEditor()
            mEditor.Visible = True
            mEditor.Focus()
            If typed Is Nothing Then mEditor.SelectAll() Else mEditor.SelectionStart = mEditor.Text.Length
        End Sub

        Private Sub PlaceEditor()
            If mEditRow < 0 OrElse mButtonMode OrElse mEditRow >= mRows.Count OrElse mEditCol >= mCols.Count Then Return
            Dim rc As Rectangle = CellRect(mEditRow, mEditCol)
            mEditor.SetBounds(rc.X + 2, rc.Y + Math.Max(1, (rc.Height - mEditor.Height) \ 2), Math.Max(1, rc.Width - 4), rc.Height - 2)
        End Sub

        ' Ends the edit; a committed text edit stores the text and raises AfterEdit.
        Private Sub FinishEditing(ByVal commit As Boolean, ByVal refocus As Boolean)
            If mEditRow < 0 Then Return
            Dim r As Integer = mEditRow, c As Integer = mEditCol, wasText As Boolean = Not mButtonMode
            mEditRow = -1 : mEditCol = -1 : mButtonMode = False
            Invalidate()
            If Not wasText Then Return
            mEditor.Visible = False
            If refocus Then Focus()
            If commit AndAlso r < mRows.Count AndAlso c < mCols.Count Then
                SetData(r, c, mEditor.Text)
                OnAfterEdit(New RowColEventArgs(r, c))
            End If
        End Sub

        Friend Sub CancelEditing()
            FinishEditing(False, False)
        End Sub

        Private Sub ToggleCheck(ByVal r As Integer, ByVal c As Integer)
            If Not AllowEditing Then Return
            Dim e As New RowColEventArgs(r, c)
            OnBeforeEdit(e)
            If e.Cancel Then Return
            SetCellCheck(r, c, If(GetCellCheck(r, c) = CheckEnum.Checked, CheckEnum.Unchecked, CheckEnum.Checked))
            OnAfterEdit(New RowColEventArgs(r, c))
        End Sub

        Private Sub mEditor_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles mEditor.KeyDown
            If e.KeyCode = Keys.Enter Then
                e.Handled = True : FinishEditing(True, True)
            ElseIf e.KeyCode = Keys.Escape Then
                e.Handled = True : FinishEditing(False, True)
            End If
        End Sub

        Private Sub mEditor_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles mEditor.KeyPress
            If e.KeyChar = ControlChars.Cr OrElse e.KeyChar = ChrW(27) Then e.Handled = True
        End Sub

        Private Sub mEditor_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles mEditor.LostFocus
            FinishEditing(True, False)
        End Sub

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.Home, Keys.End, Keys.PageUp, Keys.PageDown, Keys.Enter, Keys.F2, Keys.Space
                    Return True
                Case Keys.Escape
                    Return mEditRow >= 0
                Case Keys.Tab
                    Return KeyActionTab <> KeyActionEnum.None
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        ' Next visible data row or column from i in direction d (stays put at the ends).
        Private Function Nearest(ByVal rowsAxis As Boolean, ByVal i As Integer, ByVal d As Integer) As Integer
            Dim first As Integer = If(rowsAxis, mRows.Fixed, mCols.Fixed), n As Integer = If(rowsAxis, mRows.Count, mCols.Count)
            Dim j As Integer = If(i < first, first - 1, i)
            Do
                j += d
                If j < first OrElse j >= n Then Return If(i < first AndAlso n > first, first, i)
                If If(rowsAxis, RawRowSize(j), RawColSize(j)) > 0 Then Return j
            Loop
        End Function

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled Then Return
            Dim r As Integer = mRow, c As Integer = mCol
            If c < 0 AndAlso mCols.Count > mCols.Fixed Then c = mCols.Fixed
            Dim page As Integer = Math.Max(1, ViewRect().Height \ Math.Max(1, mRows.DefaultSize) - 1)
            Select Case e.KeyCode
                Case Keys.Up : r = Nearest(True, r, -1)
                Case Keys.Down : r = Nearest(True, r, 1)
                Case Keys.Tab : If KeyActionTab = KeyActionEnum.MoveDown Then r = Nearest(True, r, 1) Else Return
                Case Keys.Left : c = Nearest(False, c, -1)
                Case Keys.Right : c = Nearest(False, c, 1)
                Case Keys.PageUp : For i As Integer = 1 To page : r = Nearest(True, r, -1) : Next
                Case Keys.PageDown : For i As Integer = 1 To page : r = Nearest(True, r, 1) : Next
                Case Keys.Home : r = Nearest(True, -1, 1)
                Case Keys.End : r = Nearest(True, mRows.Count, -1)
                Case Keys.Enter, Keys.F2 : StartEditing(mRow, mCol) : e.Handled = True : Return
                Case Keys.Escape : FinishEditing(False, False) : Return
                Case Else : Return
            End Select
            e.Handled = True
            If r >= 0 AndAlso r < mRows.Count AndAlso c >= 0 AndAlso c < mCols.Count Then SelectCell(r, c)
        End Sub

        ' Space toggles a check cell; with AutoSearch and no editing, typing finds the next row whose first
        ' cell starts with the typed text; otherwise a typed character starts a text edit with it.
        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If e.Handled OrElse Char.IsControl(e.KeyChar) Then Return
            e.Handled = True
            If AutoSearch <> AutoSearchEnum.None AndAlso Not AllowEditing Then
                If (Now - mSearchTime).TotalSeconds > 1 Then mSearch = ""
                mSearchTime = Now
                mSearch &= e.KeyChar
                Dim first As Integer = mRows.Fixed, n As Integer = mRows.Count - mRows.Fixed
                If n <= 0 OrElse mCols.Count = 0 Then Return
                Dim c0 As Integer = Math.Min(mCols.Fixed, mCols.Count - 1), start As Integer = Math.Max(mRow, first)
                For i As Integer = 0 To n - 1
                    Dim r As Integer = first + (start - first + i) Mod n
                    If GetDataDisplay(r, c0).StartsWith(mSearch, StringComparison.CurrentCultureIgnoreCase) Then
                        SelectCell(r, If(mCol < 0, c0, mCol))
                        Return
                    End If
                Next
                Return
            End If
            If Not IsDataCell(mRow, mCol) OrElse mEditRow >= 0 Then Return
            If IsCheckCell(mRow, mCol) Then
                If e.KeyChar = " "c Then ToggleCheck(mRow, mCol)
            Else
                StartEditing(mRow, mCol, e.KeyChar.ToString)
            End If
        End Sub

        ' A click moves the cursor to a data cell, toggles a check box, or presses the cell button.
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            If Not Focused Then Focus()
            MyBase.OnMouseDown(e)
            If e.Button <> MouseButtons.Left Then Return
            Dim r, c As Integer
            HitTest(e.Location, r, c)
            If r < 0 Then Return
            If mButtonMode AndAlso r = mEditRow AndAlso c = mEditCol AndAlso ButtonRect(CellRect(r, c)).Contains(e.Location) Then
                OnCellButtonClick(New RowColEventArgs(r, c))
                Return
            End If
            If Not IsDataCell(r, c) OrElse Not SelectCell(r, c) Then Return
            If IsCheckCell(r, c) AndAlso Rectangle.Inflate(CheckRect(r, c, CellRect(r, c)), 3, 3).Contains(e.Location) Then ToggleCheck(r, c)
        End Sub

        Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
            MyBase.OnDoubleClick(e)
            Dim r, c As Integer
            HitTest(PointToClient(MousePosition), r, c)
            If r = mRow AndAlso c = mCol AndAlso mEditRow < 0 Then StartEditing(r, c)
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            If mNeedV Then SetScroll(mScroll.X, mScroll.Y - Math.Sign(e.Delta) * 3 * mRows.DefaultSize)
        End Sub

        Protected Overridable Sub OnBeforeRowColChange(ByVal e As RangeEventArgs)
            RaiseEvent BeforeRowColChange(Me, e)
        End Sub
        Protected Overridable Sub OnBeforeEdit(ByVal e As RowColEventArgs)
            RaiseEvent BeforeEdit(Me, e)
        End Sub
        Protected Overridable Sub OnAfterEdit(ByVal e As RowColEventArgs)
            RaiseEvent AfterEdit(Me, e)
        End Sub
        Protected Overridable Sub OnCellButtonClick(ByVal e As RowColEventArgs)
            RaiseEvent CellButtonClick(Me, e)
        End Sub
        Protected Overridable Sub OnAfterScroll(ByVal e As RangeEventArgs)
            RaiseEvent AfterScroll(Me, e)
        End Sub
#End Region

    End Class

End Namespace
