' Stand-in for ComponentOne C1List and C1Input: a combo, a list, a numeric box and a drop-down box, written from their callers in src/.
Imports System.ComponentModel

Namespace C1.Win.C1List

    Public Enum LineStyleEnum
        None
    End Enum

    ' Cosmetic style object the designer hands to the lists.
    Public Class Style
    End Class

    Public Class GridLines
        Public Color As Color
        Public Style As LineStyleEnum
    End Class

    ''' <summary>
    ''' Because this stub derives from ComboBox, Caption, Images, the row styles and the row divider
    ''' are stored but never drawn, while the library's C1Combo shows them in its multi-column
    ''' drop-down.
    ''' </summary>
    Public Class C1Combo
        Inherits ComboBox
        Implements ISupportInitialize
        Public AddItemSeparator As Char = ";"c
        Public Caption As String = ""
        Public CaptionHeight, ColumnCaptionHeight, ColumnFooterHeight, ContentHeight, EditorHeight As Integer
        Public CaptionStyle, EvenRowStyle, FooterStyle, HeadingStyle, HighLightRowStyle, OddRowStyle, SelectedStyle, Style As Style
        Public CharacterCasing As CharacterCasing
        Public DeadAreaBackColor, RowSubDividerColor As Color
        Public ReadOnly Images As New List(Of Image)
        Public MatchEntryTimeout As Long
        Public ReadOnly RowDivider As New GridLines
        Public PropBag As String

        Public Property EditorBackColor() As Color
            Get
                Return BackColor
            End Get
            Set(ByVal value As Color)
                BackColor = value
            End Set
        End Property
        Public Property EditorForeColor() As Color
            Get
                Return ForeColor
            End Get
            Set(ByVal value As Color)
                ForeColor = value
            End Set
        End Property
        Public Property EditorFont() As Font
            Get
                Return Font
            End Get
            Set(ByVal value As Font)
                Font = value
            End Set
        End Property
        Public Property MouseCursor() As Cursor
            Get
                Return Cursor
            End Get
            Set(ByVal value As Cursor)
                Cursor = value
            End Set
        End Property
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class C1List
        Inherits ListBox
        Implements ISupportInitialize
        Public AddItemSeparator As Char = ";"c
        Public CaptionHeight, ColumnCaptionHeight, ColumnFooterHeight As Integer
        Public CaptionStyle, EvenRowStyle, FooterStyle, HeadingStyle, HighLightRowStyle, OddRowStyle, SelectedStyle, Style As Style
        Public DeadAreaBackColor, RowSubDividerColor As Color
        Public ReadOnly Images As New List(Of Image)
        Public MatchEntryTimeout As Long
        Public ReadOnly RowDivider As New GridLines
        Public PropBag As String

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

Namespace C1.Win.C1Input

    ' A text box that takes only numbers.
    Public Class C1NumericEdit
        Inherits TextBox
        Implements ISupportInitialize
        Public Sub New()
            TextAlign = HorizontalAlignment.Right
        End Sub
        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            ' Only typed characters are filtered in this stub: '-' and '.' pass at any position
            ' and any number of times, and pasted text is not checked. It also has no Value
            ' property, while the library's C1NumericEdit parses the entry into a numeric Value.
            If Not (Char.IsControl(e.KeyChar) OrElse Char.IsDigit(e.KeyChar) OrElse "-.".IndexOf(e.KeyChar) >= 0) Then e.Handled = True
            MyBase.OnKeyPress(e)
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ' A box with a drop-down button at its right.
    Public Class C1DropDownControl
        Inherits Control
        Implements ISupportInitialize
        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.ResizeRedraw, True)
            BackColor = SystemColors.Window
        End Sub
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim w As Integer = Math.Min(SystemInformation.VerticalScrollBarWidth, Width - 2)
            TextRenderer.DrawText(e.Graphics, Text, Font, New Rectangle(2, 0, Width - w - 4, Height), ForeColor, TextFormatFlags.VerticalCenter)
            If w > 0 Then ControlPaint.DrawComboButton(e.Graphics, Width - w - 1, 1, w, Height - 2, ButtonState.Normal)
            ControlPaint.DrawBorder3D(e.Graphics, ClientRectangle, Border3DStyle.Sunken)
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
