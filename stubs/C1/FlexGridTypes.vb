' Stand-in for ComponentOne C1FlexGrid: enums, event args, styles, rows and columns, written from their callers in src/.
Namespace C1.Win.C1FlexGrid.Util.BaseControls
    Public Enum BorderStyleEnum
        None
        FixedSingle
        Fixed3D
        Light3D
    End Enum
End Namespace

Namespace C1.Win.C1FlexGrid

    ' Order matters: value \ 3 gives Left/Center/Right/General, value Mod 3 gives Top/Center/Bottom.
    Public Enum TextAlignEnum
        LeftTop
        LeftCenter
        LeftBottom
        CenterTop
        CenterCenter
        CenterBottom
        RightTop
        RightCenter
        RightBottom
        GeneralTop
        GeneralCenter
        GeneralBottom
    End Enum

    Public Enum CheckEnum
        None
        Checked
        Unchecked
    End Enum

    Public Enum AllowSortingEnum
        None
        SingleColumn
    End Enum

    Public Enum AllowMergingEnum
        None
        Free
        RestrictRows
        RestrictCols
        RestrictAll
        FixedOnly
        Spill
    End Enum

    ' Values stored by the page setup dialog: 0 both, 1 horizontal, 2 vertical lines.
    Public Enum BorderDirEnum
        Both
        Horizontal
        Vertical
    End Enum

    ''' <summary>
    ''' Only Flat exists in this stub, while the library's BorderStyleEnum also offers None, Raised,
    ''' Inset and other border looks.
    ''' </summary>
    Public Enum BorderStyleEnum
        Flat
    End Enum

    Public Enum CellStyleEnum
        Normal
        Fixed
    End Enum

    ''' <summary>
    ''' Only Default and Row exist in this stub, while the library's SelectionModeEnum also has
    ''' Cell, CellRange, Column, ListBox and other modes.
    ''' </summary>
    Public Enum SelectionModeEnum
        [Default]
        Row
    End Enum

    Public Enum FocusRectEnum
        None
        Light
    End Enum

    Public Enum AutoSearchEnum
        None
        FromCursor
    End Enum

    Public Enum KeyActionEnum
        None
        MoveDown
    End Enum

    Public Enum DrawModeEnum
        Normal
        OwnerDraw
    End Enum

    <Flags()> Public Enum DrawCellFlags
        Background = 1
        Border = 2
        Content = 4
        All = 7
    End Enum

    Public Structure CellRange
        Public r1, c1, r2, c2 As Integer
        Public Sub New(ByVal r As Integer, ByVal c As Integer)
            r1 = r : r2 = r : c1 = c : c2 = c
        End Sub
    End Structure

    Public Class RangeEventArgs
        Inherits EventArgs
        Public ReadOnly OldRange, NewRange As CellRange
        Public Cancel As Boolean
        Public Sub New(ByVal oldR As CellRange, ByVal newR As CellRange)
            OldRange = oldR : NewRange = newR
        End Sub
    End Class

    Public Class RowColEventArgs
        Inherits EventArgs
        Public ReadOnly Row, Col As Integer
        Public Cancel As Boolean
        Public Sub New(ByVal r As Integer, ByVal c As Integer)
            Row = r : Col = c
        End Sub
    End Class

    ''' <summary>
    ''' In this stub these event args carry no Text, Style or Image for the handler to change,
    ''' unlike C1FlexGrid's OwnerDrawCellEventArgs, so a handler can only paint through Graphics or
    ''' DrawCell and set Handled.
    ''' </summary>
    Public Class OwnerDrawCellEventArgs
        Inherits EventArgs
        Private mGrid As C1FlexGrid
        Public ReadOnly Row, Col As Integer
        Public ReadOnly Bounds As Rectangle
        Public ReadOnly Graphics As Graphics
        Public Handled As Boolean
        Friend Sub New(ByVal grid As C1FlexGrid, ByVal g As Graphics, ByVal r As Integer, ByVal c As Integer, ByVal rc As Rectangle)
            mGrid = grid : Graphics = g : Row = r : Col = c : Bounds = rc
        End Sub
        ' Draws the given parts of the cell the way the grid would.
        Public Sub DrawCell(ByVal flags As DrawCellFlags)
            mGrid.DrawCellParts(Graphics, Row, Col, Bounds, flags)
        End Sub
    End Class

    ' A style keeps only the values set on it; unset ones come from the next style in the chain
    ' (cell, row, column, then Fixed or Normal, then the grid's own Font and colours).
    Public Class CellStyle
        Friend mProps As New Dictionary(Of String, Object)
        Friend mParent As CellStyle
        Friend mColl As CellStyleCollection
        Private mName As String
        Private mBorder As CellBorder

        Friend Sub New(ByVal coll As CellStyleCollection, ByVal name As String, ByVal parent As CellStyle)
            mColl = coll : mName = name : mParent = parent : mBorder = New CellBorder(Me)
        End Sub

        Friend Function GetV(ByVal key As String) As Object
            Dim v As Object = Nothing
            If mProps.TryGetValue(key, v) Then Return v
            If mParent IsNot Nothing Then Return mParent.GetV(key)
            Return Nothing
        End Function

        Friend Sub SetV(ByVal key As String, ByVal v As Object)
            mProps(key) = v
            If mColl IsNot Nothing Then mColl.RaiseChanged()
        End Sub

        Public ReadOnly Property Name() As String
            Get
                Return mName
            End Get
        End Property
        Public Property BackColor() As Color
            Get
                Return GetV("BackColor")
            End Get
            Set(ByVal value As Color)
                SetV("BackColor", value)
            End Set
        End Property
        Public Property ForeColor() As Color
            Get
                Return GetV("ForeColor")
            End Get
            Set(ByVal value As Color)
                SetV("ForeColor", value)
            End Set
        End Property
        Public Property Font() As Font
            Get
                Return GetV("Font")
            End Get
            Set(ByVal value As Font)
                SetV("Font", value)
            End Set
        End Property
        Public Property TextAlign() As TextAlignEnum
            Get
                Return GetV("TextAlign")
            End Get
            Set(ByVal value As TextAlignEnum)
                SetV("TextAlign", value)
            End Set
        End Property
        ' Where a check box sits in the cell.
        Public Property ImageAlign() As TextAlignEnum
            Get
                Return GetV("ImageAlign")
            End Get
            Set(ByVal value As TextAlignEnum)
                SetV("ImageAlign", value)
            End Set
        End Property
        ' Values put in a cell are converted to this type when possible; Boolean makes check boxes.
        Public Property DataType() As Type
            Get
                Return GetV("DataType")
            End Get
            Set(ByVal value As Type)
                SetV("DataType", value)
            End Set
        End Property
        Public Property Format() As String
            Get
                Return GetV("Format")
            End Get
            Set(ByVal value As String)
                SetV("Format", value)
            End Set
        End Property
        Public ReadOnly Property Border() As CellBorder
            Get
                Return mBorder
            End Get
        End Property
    End Class

    ' The grid lines of a style: drawn at the right and/or bottom edge of each cell.
    Public Class CellBorder
        Private mStyle As CellStyle
        Friend Sub New(ByVal s As CellStyle)
            mStyle = s
        End Sub
        Public Property Direction() As BorderDirEnum
            Get
                Return mStyle.GetV("Border.Direction")
            End Get
            Set(ByVal value As BorderDirEnum)
                mStyle.SetV("Border.Direction", value)
            End Set
        End Property
        Public Property Color() As Color
            Get
                Return mStyle.GetV("Border.Color")
            End Get
            Set(ByVal value As Color)
                mStyle.SetV("Border.Color", value)
            End Set
        End Property
        Public Property Style() As BorderStyleEnum
            Get
                Return mStyle.GetV("Border.Style")
            End Get
            Set(ByVal value As BorderStyleEnum)
                mStyle.SetV("Border.Style", value)
            End Set
        End Property
        Public Property Width() As Integer
            Get
                Return mStyle.GetV("Border.Width")
            End Get
            Set(ByVal value As Integer)
                mStyle.SetV("Border.Width", value)
            End Set
        End Property
    End Class

    ' Normal, Fixed and named styles; one collection can be shared by several grids.
    Public Class CellStyleCollection
        Private mStyles As New Dictionary(Of String, CellStyle)(StringComparer.OrdinalIgnoreCase)
        Friend Event Changed As EventHandler

        Friend Sub New()
            ' Normal sets no BackColor, ForeColor, Font or DataType here, so a style chain that
            ' sets none of them reads Nothing, which is Color.Empty for the colours. C1FlexGrid's
            ' Normal style reports concrete window colours and a font.
            Dim n As New CellStyle(Me, "Normal", Nothing)
            n.mProps("TextAlign") = TextAlignEnum.GeneralCenter
            n.mProps("ImageAlign") = TextAlignEnum.LeftCenter
            n.mProps("Format") = ""
            n.mProps("Border.Direction") = BorderDirEnum.Both
            n.mProps("Border.Color") = SystemColors.ControlDark
            n.mProps("Border.Style") = BorderStyleEnum.Flat
            n.mProps("Border.Width") = 1
            Dim f As New CellStyle(Me, "Fixed", n)
            f.mProps("BackColor") = SystemColors.Control
            f.mProps("ForeColor") = SystemColors.ControlText
            f.mProps("TextAlign") = TextAlignEnum.LeftCenter
            mStyles.Add(n.Name, n)
            mStyles.Add(f.Name, f)
        End Sub

        Friend Sub RaiseChanged()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Default Public ReadOnly Property Item(ByVal e As CellStyleEnum) As CellStyle
            Get
                Return mStyles(e.ToString)
            End Get
        End Property

        ' Nothing for an unknown name.
        Default Public ReadOnly Property Item(ByVal name As String) As CellStyle
            Get
                Dim s As CellStyle = Nothing
                mStyles.TryGetValue(name, s)
                Return s
            End Get
        End Property

        Public Function Add(ByVal name As String) As CellStyle
            Dim s As CellStyle = Item(name)
            If s Is Nothing Then
                s = New CellStyle(Me, name, Item(CellStyleEnum.Normal))
                mStyles.Add(name, s)
            End If
            Return s
        End Function
    End Class

    ' One cell's value, own style and check state (None when the cell has no check box).
    Friend Class CellData
        Public Data As Object
        Public Style As CellStyle
        Public Check As CheckEnum
    End Class

    ' What a row and a column share: the grid, Visible and the own style.
    Public MustInherit Class RowCol
        Friend mGrid As C1FlexGrid
        Private mVisible As Boolean = True
        Protected mStyle As CellStyle

        Friend Sub New(ByVal g As C1FlexGrid)
            mGrid = g
        End Sub

        Public Property Visible() As Boolean
            Get
                Return mVisible
            End Get
            Set(ByVal value As Boolean)
                mVisible = value
                mGrid.LayoutChanged()
            End Set
        End Property
        Public Property Style() As CellStyle
            Get
                Return mStyle
            End Get
            Set(ByVal value As CellStyle)
                mStyle = value
                mGrid.Invalidate()
            End Set
        End Property
    End Class

    Public Class Row
        Inherits RowCol
        Friend mCells As New Dictionary(Of Column, CellData)
        Private mHeight As Integer = -1
        Public UserData As Object

        Friend Sub New(ByVal g As C1FlexGrid)
            MyBase.New(g)
        End Sub

        Friend Function Cell(ByVal c As Column, ByVal create As Boolean) As CellData
            Dim d As CellData = Nothing
            If Not mCells.TryGetValue(c, d) AndAlso create Then
                d = New CellData
                mCells.Add(c, d)
            End If
            Return d
        End Function

        ' -1 means Rows.DefaultSize.
        Public Property Height() As Integer
            Get
                Return mHeight
            End Get
            Set(ByVal value As Integer)
                mHeight = value
                mGrid.LayoutChanged()
            End Set
        End Property
        ' Position in the unscrolled grid, from the top of row 0.
        Public ReadOnly Property Top() As Integer
            Get
                Return mGrid.RowTop(mGrid.Rows.IndexOf(Me))
            End Get
        End Property
        ' The cell of this row in the named column.
        Default Public Property Item(ByVal colName As String) As Object
            Get
                Return mGrid.GetData(mGrid.Rows.IndexOf(Me), mGrid.Cols.IndexOfName(colName, True))
            End Get
            Set(ByVal value As Object)
                mGrid.SetData(mGrid.Rows.IndexOf(Me), mGrid.Cols.IndexOfName(colName, True), value)
            End Set
        End Property
    End Class

    Public Class Column
        Inherits RowCol
        Friend mStyleFixed As CellStyle  ' alignment for the column's fixed cells (TextAlignFixed)
        Private mWidth As Integer = -1
        Public Name As String = ""
        Public AllowSorting As Boolean = True

        Friend Sub New(ByVal g As C1FlexGrid)
            MyBase.New(g)
        End Sub

        ' -1 means Cols.DefaultSize.
        Public Property Width() As Integer
            Get
                Return mWidth
            End Get
            Set(ByVal value As Integer)
                mWidth = value
                mGrid.LayoutChanged()
            End Set
        End Property
        ' The style the column's cells show: its own or Normal.
        Public ReadOnly Property StyleDisplay() As CellStyle
            Get
                If mStyle IsNot Nothing Then Return mStyle
                Return mGrid.Styles(CellStyleEnum.Normal)
            End Get
        End Property
        ' Position in the unscrolled grid, from the left of column 0.
        Public ReadOnly Property Left() As Integer
            Get
                Return mGrid.ColLeft(mGrid.Cols.IndexOf(Me))
            End Get
        End Property
        Public ReadOnly Property Right() As Integer
            Get
                Dim i As Integer = mGrid.Cols.IndexOf(Me)
                Return mGrid.ColLeft(i) + mGrid.ColSize(i)
            End Get
        End Property

        ' The column's own style, made (without a name) when first needed.
        Friend Function OwnStyle(ByVal fixed As Boolean) As CellStyle
            If fixed Then
                If mStyleFixed Is Nothing Then mStyleFixed = New CellStyle(mGrid.Styles, "", mGrid.Styles(CellStyleEnum.Fixed))
                Return mStyleFixed
            End If
            If mStyle Is Nothing Then mStyle = New CellStyle(mGrid.Styles, "", mGrid.Styles(CellStyleEnum.Normal))
            Return mStyle
        End Function
    End Class

    ' What the rows and the columns share: the list, its count, the fixed and frozen counts and the
    ' default size.
    Public MustInherit Class RowColCollection(Of T)
        Protected mGrid As C1FlexGrid
        Protected mList As New List(Of T)
        Private mFixed As Integer = 1
        Private mFrozen As Integer
        Private mDefault As Integer

        Friend Sub New(ByVal g As C1FlexGrid, ByVal defaultSize As Integer)
            mGrid = g
            mDefault = defaultSize
        End Sub

        Protected MustOverride Function NewItem() As T

        Friend Function IndexOf(ByVal x As T) As Integer
            Return mList.IndexOf(x)
        End Function

        Default Public ReadOnly Property Item(ByVal i As Integer) As T
            Get
                Return mList(i)
            End Get
        End Property
        ' Growing adds empty ones at the end, shrinking drops the last ones.
        Public Property Count() As Integer
            Get
                Return mList.Count
            End Get
            Set(ByVal value As Integer)
                mGrid.CancelEditing()
                While mList.Count < value
                    mList.Add(NewItem())
                End While
                If mList.Count > value Then mList.RemoveRange(value, mList.Count - value)
                mGrid.ClampCursor()
                mGrid.LayoutChanged()
            End Set
        End Property
        Public Property Fixed() As Integer
            Get
                Return mFixed
            End Get
            Set(ByVal value As Integer)
                mFixed = value
                If Count < value Then Count = value
                mGrid.LayoutChanged()
            End Set
        End Property
        ' Those after the fixed ones that do not scroll.
        Public Property Frozen() As Integer
            Get
                Return mFrozen
            End Get
            Set(ByVal value As Integer)
                mFrozen = value
                mGrid.LayoutChanged()
            End Set
        End Property
        Public Property DefaultSize() As Integer
            Get
                Return mDefault
            End Get
            Set(ByVal value As Integer)
                mDefault = value
                mGrid.LayoutChanged()
            End Set
        End Property
    End Class

    Public Class RowCollection
        Inherits RowColCollection(Of Row)
        Private mMin As Integer

        Friend Sub New(ByVal g As C1FlexGrid)
            MyBase.New(g, 18)
        End Sub
        Protected Overrides Function NewItem() As Row
            Return New Row(mGrid)
        End Function

        ''' <summary>
        ''' Insert and RemoveAt are Friend in this stub and call neither LayoutChanged, ClampCursor
        ''' nor CancelEditing, so callers must do that themselves. C1FlexGrid exposes Rows.Insert
        ''' and Rows.Remove publicly.
        ''' </summary>
        Friend Sub Insert(ByVal i As Integer, ByVal r As Row)
            mList.Insert(i, r)
        End Sub
        Friend Sub RemoveAt(ByVal i As Integer)
            mList.RemoveAt(i)
        End Sub

        Public Property MinSize() As Integer
            Get
                Return mMin
            End Get
            Set(ByVal value As Integer)
                mMin = value
                mGrid.LayoutChanged()
            End Set
        End Property
    End Class

    Public Class ColumnCollection
        Inherits RowColCollection(Of Column)

        Friend Sub New(ByVal g As C1FlexGrid)
            MyBase.New(g, 75)
        End Sub
        Protected Overrides Function NewItem() As Column
            Return New Column(mGrid)
        End Function

        Friend Function IndexOfName(ByVal name As String, ByVal mustExist As Boolean) As Integer
            For i As Integer = 0 To mList.Count - 1
                If String.Compare(mList(i).Name, name, True) = 0 Then Return i
            Next
            If mustExist Then Throw New ArgumentException("No column named '" & name & "'.")
            Return -1
        End Function

        ' Nothing for an unknown name.
        Default Public Overloads ReadOnly Property Item(ByVal name As String) As Column
            Get
                Dim i As Integer = IndexOfName(name, False)
                If i < 0 Then Return Nothing
                Return mList(i)
            End Get
        End Property
    End Class

End Namespace
