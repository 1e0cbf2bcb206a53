' Stand-in for Infragistics.Win (shared enums, Appearance, ValueListItem): written from its callers in src/.
Imports System.Collections.ObjectModel

Namespace Infragistics.Win

    ''' <summary>
    ''' Holds only three of the library's gradient styles; the library also has Vertical, the
    ''' diagonal styles and others, and the numeric values here need not match the library's.
    ''' </summary>
    Public Enum DefaultableBoolean
        [Default]
        [True]
        [False]
    End Enum

    Public Enum EmbeddableElementDisplayStyle
        [Default]
        OfficeXP
        Office2003
    End Enum

    Public Enum ButtonDisplayStyle
        Always
        OnMouseEnter
    End Enum

    Public Enum DropDownStyle
        [Default]
        DropDown
        DropDownList
    End Enum

    ''' <summary>
    ''' Holds only three of the library's border styles; the library also has Dotted, Dashed, Inset,
    ''' Raised and others.
    ''' </summary>
    Public Enum UIElementBorderStyle
        [Default]
        None
        Solid
    End Enum

    Public Enum GradientStyle
        [Default]
        None
        Horizontal
    End Enum

    Public Enum HAlign
        [Default]
        Left
        Center
        Right
    End Enum

    Public Enum VAlign
        [Default]
        Top
        Middle
        Bottom
    End Enum

    ' Look of a control or part of it; the owning control re-applies it whenever a property changes.
    Public Class Appearance
        Private mBackColor, mBackColor2, mForeColor As Color
        Private mGradient As GradientStyle
        Private mHAlign As HAlign
        Private mVAlign As VAlign
        Friend Event Changed As EventHandler

        Public Property BackColor() As Color
            Get
                Return mBackColor
            End Get
            Set(ByVal value As Color)
                mBackColor = value : RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property
        Public Property BackColor2() As Color
            Get
                Return mBackColor2
            End Get
            Set(ByVal value As Color)
                mBackColor2 = value : RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property
        Public Property BackGradientStyle() As GradientStyle
            Get
                Return mGradient
            End Get
            Set(ByVal value As GradientStyle)
                mGradient = value : RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property
        Public Property ForeColor() As Color
            Get
                Return mForeColor
            End Get
            Set(ByVal value As Color)
                mForeColor = value : RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property
        Public Property TextHAlign() As HAlign
            Get
                Return mHAlign
            End Get
            Set(ByVal value As HAlign)
                mHAlign = value : RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property
        Public Property TextVAlign() As VAlign
            Get
                Return mVAlign
            End Get
            Set(ByVal value As VAlign)
                mVAlign = value : RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        ' Puts the colours that are set on a control.
        Friend Sub ApplyColors(ByVal c As Control)
            If Not mBackColor.IsEmpty Then c.BackColor = mBackColor
            If Not mForeColor.IsEmpty Then c.ForeColor = mForeColor
        End Sub

        ' TextHAlign as a text box alignment; Default gives the editor's own.
        Friend Function TextAlign(ByVal whenDefault As HorizontalAlignment) As HorizontalAlignment
            Select Case mHAlign
                Case HAlign.Left : Return HorizontalAlignment.Left
                Case HAlign.Center : Return HorizontalAlignment.Center
                Case HAlign.Right : Return HorizontalAlignment.Right
                Case Else : Return whenDefault
            End Select
        End Function

        ' Fills a rectangle with BackColor, or a horizontal gradient to BackColor2 when asked for.
        Friend Sub FillBack(ByVal g As Graphics, ByVal r As Rectangle, ByVal fallback As Color)
            ' Every gradient style except Horizontal is painted as a solid fill here, and an empty
            ' BackColor2 also gives a solid fill.
            Dim c1 As Color = IIf(mBackColor.IsEmpty, fallback, mBackColor)
            If mGradient = GradientStyle.Horizontal AndAlso Not mBackColor2.IsEmpty AndAlso r.Width > 0 AndAlso r.Height > 0 Then
                Using b As New Drawing2D.LinearGradientBrush(r, c1, mBackColor2, Drawing2D.LinearGradientMode.Horizontal)
                    g.FillRectangle(b, r)
                End Using
            Else
                Using b As New SolidBrush(c1)
                    g.FillRectangle(b, r)
                End Using
            End If
        End Sub
    End Class

    ' One entry of a list: the value kept and the text shown.
    Public Class ValueListItem
        Private mDisplayText As String
        Public DataValue As Object

        Public Sub New()
        End Sub
        Public Sub New(ByVal dataValue As Object, Optional ByVal displayText As String = Nothing)
            Me.DataValue = dataValue
            mDisplayText = displayText
        End Sub

        ' Without its own text an item shows its value.
        Public Property DisplayText() As String
            Get
                If mDisplayText Is Nothing AndAlso DataValue IsNot Nothing Then Return DataValue.ToString()
                Return mDisplayText
            End Get
            Set(ByVal value As String)
                mDisplayText = value
            End Set
        End Property

        Public Overrides Function ToString() As String
            Return DisplayText
        End Function

        ' Loose comparison of data values, so e.g. Short 1 matches an enum member of value 1.
        Friend Shared Function ValuesEqual(ByVal a As Object, ByVal b As Object) As Boolean
            If a Is Nothing OrElse b Is Nothing Then Return a Is b
            If a.Equals(b) Then Return True
            If Not (TypeOf a Is IConvertible AndAlso TypeOf b Is IConvertible) Then Return False
            Try
                Return a = b
            Catch
                Return False
            End Try
        End Function
    End Class

    ' Items of a combo or option set; the owner follows every change through ListChanged.
    Public Class ValueListItemsCollection
        Inherits Collection(Of ValueListItem)

        ' index -1 means the list was cleared; item Nothing means the item at index was removed.
        Friend Event ListChanged(ByVal index As Integer, ByVal item As ValueListItem, ByVal inserted As Boolean)

        Public Overloads Function Add(ByVal dataValue As Object, ByVal displayText As String) As ValueListItem
            Dim it As New ValueListItem(dataValue, displayText)
            Add(it)
            Return it
        End Function
        Public Overloads Function Add(ByVal dataValue As Object) As ValueListItem
            Return Add(dataValue, Nothing)
        End Function

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As ValueListItem)
            MyBase.InsertItem(index, item)
            RaiseEvent ListChanged(index, item, True)
        End Sub
        Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As ValueListItem)
            MyBase.SetItem(index, item)
            RaiseEvent ListChanged(index, item, False)
        End Sub
        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            MyBase.RemoveItem(index)
            RaiseEvent ListChanged(index, Nothing, False)
        End Sub
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            RaiseEvent ListChanged(-1, Nothing, False)
        End Sub
    End Class

End Namespace
