' Stand-in for Infragistics.Win.UltraWinEditors (text, combo, numeric, option, check, font and colour editors): written from its callers in src/.
Imports System.ComponentModel
Imports Infragistics.Win

Namespace Infragistics.Win.UltraWinEditors

    Public Enum NumericType
        [Integer]
        [Double]
    End Enum

    ' A text box inside a border; the box is placed by Appearance.TextVAlign and aligned by TextHAlign.
    Public Class UltraTextEditor
        Inherits Control

        Private WithEvents mBox As New TextBox
        Private WithEvents mAppearance As New Appearance
        ''' <summary>
        ''' DisplayStyle and UseFlatMode are only stored in this stub and change nothing on screen,
        ''' unlike Infragistics, where they choose how the editor is drawn.
        ''' </summary>
        Public Property DisplayStyle As EmbeddableElementDisplayStyle
        Public Property UseFlatMode As DefaultableBoolean
        Public Event ValueChanged As EventHandler

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.ResizeRedraw, True)
            mBox.BorderStyle = Windows.Forms.BorderStyle.None
            BackColor = SystemColors.Window
            TabStop = False     ' the tab key goes straight to the inner box
            Controls.Add(mBox)
        End Sub

        Public Overrides Property Text() As String
            Get
                Return mBox.Text
            End Get
            Set(ByVal value As String)
                mBox.Text = value
            End Set
        End Property
        Public Property [ReadOnly]() As Boolean
            Get
                Return mBox.ReadOnly
            End Get
            Set(ByVal value As Boolean)
                mBox.ReadOnly = value
                mBox.BackColor = BackColor
            End Set
        End Property
        Public Property Multiline() As Boolean
            Get
                Return mBox.Multiline
            End Get
            Set(ByVal value As Boolean)
                mBox.Multiline = value
                PerformLayout()
            End Set
        End Property
        Public Property Appearance() As Appearance
            Get
                Return mAppearance
            End Get
            Set(ByVal value As Appearance)
                mAppearance = IIf(value Is Nothing, New Appearance, value)
                ApplyAppearance()
            End Set
        End Property
        ''' <summary>
        ''' Any style other than None is drawn here as one plain solid line in OnPaint, whereas
        ''' Infragistics draws each UIElementBorderStyle in its own way.
        ''' </summary>
        Public Property BorderStyle As UIElementBorderStyle

        Private Sub ApplyAppearance() Handles mAppearance.Changed
            mAppearance.ApplyColors(Me)
            mBox.TextAlign = mAppearance.TextAlign(HorizontalAlignment.Left)
            PerformLayout()
        End Sub

        ' Puts the box at the top, middle or bottom of the editor, as high as its text.
        Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
            MyBase.OnLayout(e)
            Dim r As Rectangle = ClientRectangle
            r.Inflate(IIf(BorderStyle = UIElementBorderStyle.None, -1, -2), IIf(BorderStyle = UIElementBorderStyle.None, -1, -2))
            If r.Width <= 0 OrElse r.Height <= 0 Then Exit Sub
            Dim h As Integer
            If mBox.Multiline Then
                h = TextRenderer.MeasureText(mBox.Text & "W", Font, New Size(r.Width, Integer.MaxValue), _
                    TextFormatFlags.WordBreak Or TextFormatFlags.TextBoxControl).Height + 2
            Else
                h = Font.Height + 2
            End If
            h = Math.Min(h, r.Height)
            Dim v As VAlign = mAppearance.TextVAlign
            If v = VAlign.Default Then v = IIf(mBox.Multiline, VAlign.Top, VAlign.Middle)
            Dim y As Integer = r.Top
            If v = VAlign.Middle Then y = r.Top + (r.Height - h) \ 2
            If v = VAlign.Bottom Then y = r.Bottom - h
            mBox.SetBounds(r.Left, y, r.Width, h)
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            e.Graphics.Clear(BackColor)
            If BorderStyle <> UIElementBorderStyle.None Then
                ControlPaint.DrawBorder(e.Graphics, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid)
            End If
        End Sub

        Protected Overrides Sub OnBackColorChanged(ByVal e As EventArgs)
            MyBase.OnBackColorChanged(e)
            mBox.BackColor = BackColor
        End Sub
        Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
            MyBase.OnFontChanged(e)
            PerformLayout()
        End Sub
        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            mBox.Focus()
        End Sub
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            mBox.Focus()
        End Sub

        Private Sub mBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles mBox.TextChanged
            If mBox.Multiline Then PerformLayout()
            OnTextChanged(e)
            RaiseEvent ValueChanged(Me, e)
        End Sub
        Private Sub mBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles mBox.KeyDown
            OnKeyDown(e)
        End Sub
    End Class

    ' A combo box listing ValueListItems; SelectionChanged and ValueChanged follow every change.
    Public Class UltraComboEditor
        Inherits ComboBox

        Private WithEvents mItems As New ValueListItemsCollection
        ' -1 sizes the list to its longest item, 0 to the editor, any other value is the width.
        Public Property DropDownListWidth As Integer = -1
        Private mLastItem As ValueListItem
        Private mLastText As String = ""
        ''' <summary>
        ''' DisplayStyle and UseFlatMode are only stored and change nothing drawn, unlike
        ''' Infragistics; this stub also is a WinForms ComboBox, so every ComboBox member is
        ''' reachable on it, which the Infragistics editor does not offer.
        ''' </summary>
        Public Property DisplayStyle As EmbeddableElementDisplayStyle
        Public Property UseFlatMode As DefaultableBoolean
        Public Event SelectionChanged As EventHandler
        Public Event ValueChanged As EventHandler

        Public Sub New()
            MyBase.DropDownStyle = ComboBoxStyle.DropDown
        End Sub

        Public Shadows ReadOnly Property Items As ValueListItemsCollection
            Get
                Return mItems
            End Get
        End Property
        Public Shadows Property SelectedItem() As ValueListItem
            Get
                Return TryCast(MyBase.SelectedItem, ValueListItem)
            End Get
            Set(ByVal value As ValueListItem)
                MyBase.SelectedItem = value
            End Set
        End Property
        Public Shadows Property DropDownStyle() As Win.DropDownStyle
            Get
                Return IIf(MyBase.DropDownStyle = ComboBoxStyle.DropDownList, Win.DropDownStyle.DropDownList, Win.DropDownStyle.DropDown)
            End Get
            Set(ByVal value As Win.DropDownStyle)
                MyBase.DropDownStyle = IIf(value = Win.DropDownStyle.DropDownList, ComboBoxStyle.DropDownList, ComboBoxStyle.DropDown)
            End Set
        End Property

        Private Sub mItems_ListChanged(ByVal index As Integer, ByVal item As ValueListItem, ByVal inserted As Boolean) Handles mItems.ListChanged
            If index < 0 Then
                MyBase.Items.Clear()
            ElseIf item Is Nothing Then
                MyBase.Items.RemoveAt(index)
            ElseIf inserted Then
                MyBase.Items.Insert(index, item)
            Else
                MyBase.Items(index) = item
            End If
            CheckChanges()
        End Sub

        Protected Overrides Sub OnDropDown(ByVal e As EventArgs)
            Dim w As Integer = Width
            If DropDownListWidth > 0 Then w = DropDownListWidth
            If DropDownListWidth < 0 Then
                For Each it As ValueListItem In mItems
                    w = Math.Max(w, TextRenderer.MeasureText(it.DisplayText, Font).Width + SystemInformation.VerticalScrollBarWidth + 4)
                Next
            End If
            DropDownWidth = w
            MyBase.OnDropDown(e)
        End Sub
        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            CheckChanges()
        End Sub
        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            CheckChanges()
        End Sub

        ' Raises the events once per real change of the selected item or the text.
        Private Sub CheckChanges()
            Dim it As ValueListItem = SelectedItem
            Dim s As String = Text
            If it Is mLastItem AndAlso s = mLastText Then Exit Sub
            Dim selChanged As Boolean = it IsNot mLastItem
            mLastItem = it : mLastText = s
            If selChanged Then RaiseEvent SelectionChanged(Me, EventArgs.Empty)
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Sub
    End Class

    ' A combo of the installed font families; each item's DataValue is the family name.
    Public Class UltraFontNameEditor
        Inherits UltraComboEditor

        Public Sub New()
            Dim names As New List(Of String)
            For Each f As FontFamily In FontFamily.Families
                names.Add(f.Name)
            Next
            names.Sort()
            For Each n As String In names
                Items.Add(New FontNameItem(n))
            Next
        End Sub

        ' Typed so that the name can go straight into New Font(...).
        Public Shadows ReadOnly Property SelectedItem() As FontNameItem
            Get
                Return TryCast(MyBase.SelectedItem, FontNameItem)
            End Get
        End Property
    End Class

    ' An item of UltraFontNameEditor: a font family name.
    Public Class FontNameItem
        Inherits ValueListItem
        Public Sub New(ByVal name As String)
            MyBase.New(name, name)
        End Sub
        Public Shadows ReadOnly Property DataValue() As String
            Get
                Return MyBase.DataValue
            End Get
        End Property
    End Class

    ' A number box: Value is a Double or an Integer as NumericType says, shown with FormatString.
    Public Class UltraNumericEditor
        Inherits TextBox

        Private mValue As Double
        Private mFormat As String = ""
        Private mSetting As Boolean
        Private WithEvents mAppearance As New Appearance
        Public Property DisplayStyle As EmbeddableElementDisplayStyle
        Public Property UseFlatMode As DefaultableBoolean
        ''' <summary>
        ''' PromptChar and SpinButtonDisplayStyle are only stored: this stub shows no prompt
        ''' characters and no spin buttons, unlike Infragistics, and steps Value only through the Up
        ''' and Down keys in OnKeyDown.
        ''' </summary>
        Public Property PromptChar As Char
        Public Property SpinButtonDisplayStyle As ButtonDisplayStyle
        Public Event ValueChanged As EventHandler

        Public Sub New()
            TextAlign = HorizontalAlignment.Right
            ShowValue()
        End Sub

        Public Property Value() As Object
            Get
                If NumericType = UltraWinEditors.NumericType.[Integer] Then Return CInt(mValue)
                Return mValue
            End Get
            Set(ByVal value As Object)
                Dim d As Double = 0
                If value IsNot Nothing AndAlso Not IsDBNull(value) Then d = CDbl(value)
                SetValue(d, True)
            End Set
        End Property
        ' MinValue and MaxValue (Nothing: no limit) apply from the next change of Value.
        Public Property NumericType As NumericType
        Public Property MinValue As Object
        Public Property MaxValue As Object
        Public Property FormatString() As String
            Get
                Return mFormat
            End Get
            Set(ByVal value As String)
                mFormat = value
                ShowValue()
            End Set
        End Property
        Public Property Appearance() As Appearance
            Get
                Return mAppearance
            End Get
            Set(ByVal value As Appearance)
                mAppearance = IIf(value Is Nothing, New Appearance, value)
                ApplyAppearance()
            End Set
        End Property

        Private Sub ApplyAppearance() Handles mAppearance.Changed
            mAppearance.ApplyColors(Me)
            TextAlign = mAppearance.TextAlign(HorizontalAlignment.Right)
        End Sub

        ' Rounds to the numeric type, keeps within MinValue/MaxValue and raises ValueChanged on a change.
        Private Sub SetValue(ByVal d As Double, ByVal show As Boolean)
            If NumericType = UltraWinEditors.NumericType.[Integer] Then d = Math.Round(d)
            If MinValue IsNot Nothing AndAlso d < CDbl(MinValue) Then d = CDbl(MinValue)
            If MaxValue IsNot Nothing AndAlso d > CDbl(MaxValue) Then d = CDbl(MaxValue)
            Dim changed As Boolean = (d <> mValue)
            mValue = d
            If show Then ShowValue()
            If changed Then RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Sub

        Private Sub ShowValue()
            mSetting = True
            If String.IsNullOrEmpty(mFormat) Then
                Text = IIf(NumericType = UltraWinEditors.NumericType.[Integer], CInt(mValue).ToString(), mValue.ToString())
            Else
                Text = mValue.ToString(mFormat)
            End If
            mSetting = False
        End Sub

        ' Typed text becomes the value at once; leaving the box shows the value formatted.
        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            Dim d As Double
            If Not mSetting AndAlso Double.TryParse(Text, d) Then SetValue(d, False)
        End Sub
        Protected Overrides Sub OnLeave(ByVal e As EventArgs)
            MyBase.OnLeave(e)
            ShowValue()
        End Sub
        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled OrElse Not (e.KeyCode = Keys.Up OrElse e.KeyCode = Keys.Down) Then Exit Sub
            SetValue(mValue + IIf(e.KeyCode = Keys.Up, 1, -1), True)
            SelectAll()
            e.Handled = True
        End Sub
        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            Dim sep As String = Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator
            If Char.IsControl(e.KeyChar) OrElse Char.IsDigit(e.KeyChar) OrElse e.KeyChar = "-"c Then Exit Sub
            If NumericType = UltraWinEditors.NumericType.[Double] AndAlso sep.Contains(e.KeyChar) Then Exit Sub
            e.Handled = True
        End Sub
    End Class

    ' One radio button per item; Value is the DataValue of the checked item.
    Public Class UltraOptionSet
        Inherits Control
        Implements ISupportInitialize

        Private WithEvents mItems As New ValueListItemsCollection
        Private WithEvents mItemAppearance As New Appearance
        Private mButtons As New List(Of RadioButton)
        Private mChecked As Integer = -1
        Private mSetting As Boolean
        Private mOrigin As Point
        Private mSpacingH, mSpacingV As Integer
        ''' <summary>
        ''' UseFlatMode is only stored; the radio buttons keep their standard WinForms look whatever
        ''' it holds, unlike Infragistics, where it changes how the items are drawn.
        ''' </summary>
        Public Property UseFlatMode As DefaultableBoolean
        Public Event ValueChanged As EventHandler

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.ResizeRedraw, True)
        End Sub

        Public ReadOnly Property Items() As ValueListItemsCollection
            Get
                Return mItems
            End Get
        End Property

        Public Property Value() As Object
            Get
                If mChecked < 0 Then Return Nothing
                Return mItems(mChecked).DataValue
            End Get
            Set(ByVal value As Object)
                Dim idx As Integer = -1
                For i As Integer = 0 To mItems.Count - 1
                    If ValueListItem.ValuesEqual(mItems(i).DataValue, value) Then idx = i : Exit For
                Next
                SetChecked(idx)
            End Set
        End Property

        Public Property ItemAppearance() As Appearance
            Get
                Return mItemAppearance
            End Get
            Set(ByVal value As Appearance)
                mItemAppearance = IIf(value Is Nothing, New Appearance, value)
                ApplyItemAppearance()
            End Set
        End Property
        Public Property ItemOrigin() As Point
            Get
                Return mOrigin
            End Get
            Set(ByVal value As Point)
                mOrigin = value : PerformLayout()
            End Set
        End Property
        Public Property ItemSpacingHorizontal() As Integer
            Get
                Return mSpacingH
            End Get
            Set(ByVal value As Integer)
                mSpacingH = value : PerformLayout()
            End Set
        End Property
        Public Property ItemSpacingVertical() As Integer
            Get
                Return mSpacingV
            End Get
            Set(ByVal value As Integer)
                mSpacingV = value : PerformLayout()
            End Set
        End Property
        ''' <summary>
        ''' Only Solid draws a border in this stub, as a single line in OnPaint; every other style,
        ''' which Infragistics would draw in its own way, draws no border here.
        ''' </summary>
        Public Property BorderStyle As UIElementBorderStyle

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ' Rebuilds the radio buttons after any change of Items.
        Private Sub mItems_ListChanged(ByVal index As Integer, ByVal item As ValueListItem, ByVal inserted As Boolean) Handles mItems.ListChanged
            Dim old As ValueListItem = Nothing
            If mChecked >= 0 AndAlso mChecked < mButtons.Count Then old = mButtons(mChecked).Tag
            For Each rb As RadioButton In mButtons
                Controls.Remove(rb) : rb.Dispose()
            Next
            mButtons.Clear()
            mSetting = True
            For Each it As ValueListItem In mItems
                Dim rb As New RadioButton
                rb.AutoSize = True
                rb.Text = it.DisplayText
                rb.Tag = it
                rb.Checked = (it Is old)
                AddHandler rb.CheckedChanged, AddressOf Radio_CheckedChanged
                mButtons.Add(rb)
                Controls.Add(rb)
            Next
            mSetting = False
            ApplyItemAppearance()
            SetChecked(mItems.IndexOf(old))
            PerformLayout()
        End Sub

        Private Sub ApplyItemAppearance() Handles mItemAppearance.Changed
            For Each rb As RadioButton In mButtons
                mItemAppearance.ApplyColors(rb)
            Next
        End Sub

        Private Sub SetChecked(ByVal idx As Integer)
            mSetting = True
            For i As Integer = 0 To mButtons.Count - 1
                mButtons(i).Checked = (i = idx)
            Next
            mSetting = False
            If idx <> mChecked Then
                mChecked = idx
                RaiseEvent ValueChanged(Me, EventArgs.Empty)
            End If
        End Sub

        Private Sub Radio_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
            If mSetting OrElse Not CType(sender, RadioButton).Checked Then Exit Sub
            SetChecked(mButtons.IndexOf(sender))
        End Sub

        ' Items go down from ItemOrigin and start a new column when the next one would not fit.
        Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
            MyBase.OnLayout(e)
            Dim x As Integer = mOrigin.X, y As Integer = mOrigin.Y, colW As Integer = 0
            For Each rb As RadioButton In mButtons
                Dim sz As Size = rb.GetPreferredSize(Size.Empty)
                If y > mOrigin.Y AndAlso y + sz.Height > ClientSize.Height Then
                    x += colW + mSpacingH : y = mOrigin.Y : colW = 0
                End If
                rb.SetBounds(x, y, sz.Width, sz.Height)
                colW = Math.Max(colW, sz.Width)
                y += sz.Height + mSpacingV
            Next
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If BorderStyle = UIElementBorderStyle.Solid Then
                ControlPaint.DrawBorder(e.Graphics, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid)
            End If
        End Sub
    End Class

    ' A check box.
    Public Class UltraCheckEditor
        Inherits CheckBox
        ''' <summary>
        ''' UseFlatMode is only stored; this stub always draws as a standard WinForms CheckBox,
        ''' unlike Infragistics, where it changes how the check editor is drawn.
        ''' </summary>
        Public Property UseFlatMode As DefaultableBoolean
    End Class

    ' Shows a colour swatch and its name; DropDown lets the user pick a colour in a ColorDialog.
    Public Class UltraColorPicker
        Inherits Control

        Private mColor As Color
        Private mUpdating As Integer
        Private mDropped As Boolean
        ''' <summary>
        ''' BorderStyle only matters as None or not (one solid line in OnPaint), and DisplayStyle
        ''' and UseFlatMode are only stored, unlike Infragistics, where all three change how the
        ''' picker is drawn.
        ''' </summary>
        Public Property BorderStyle As UIElementBorderStyle
        Public Property DisplayStyle As EmbeddableElementDisplayStyle
        Public Property UseFlatMode As DefaultableBoolean
        Public Event ColorChanged As EventHandler

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            BackColor = SystemColors.Window
        End Sub

        Public Property Color() As Color
            Get
                Return mColor
            End Get
            Set(ByVal value As Color)
                If value = mColor Then Exit Property
                mColor = value
                Invalidate()
                RaiseEvent ColorChanged(Me, EventArgs.Empty)
            End Set
        End Property

        ' Opens the colour choice; choosing a colour sets Color (and so raises ColorChanged).
        Public Sub DropDown()
            If mDropped Then Exit Sub
            mDropped = True
            Try
                ' Where Infragistics drops a colour palette below the control and returns at once,
                ' this stub shows a modal ColorDialog, so DropDown returns only after the user has
                ' closed it.
                Using dlg As New ColorDialog
                    dlg.Color = mColor
                    dlg.FullOpen = True
                    If dlg.ShowDialog(FindForm()) = DialogResult.OK Then Color = dlg.Color
                End Using
            Finally
                mDropped = False
            End Try
            ' Focus comes back after the dialog has given it back, so Enter and Escape reach KeyDown.
            If Visible AndAlso IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf FocusMe))
        End Sub
        Private Sub FocusMe()
            If Visible Then Focus()
        End Sub

        ' The colour choice is a modal dialog, so it is always closed again when this is called.
        Public Sub CloseUp()
        End Sub

        Public Sub BeginUpdate()
            mUpdating += 1
        End Sub
        Public Sub EndUpdate()
            mUpdating = Math.Max(0, mUpdating - 1)
            If mUpdating = 0 Then Invalidate()
        End Sub

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            If keyData = Keys.Enter OrElse keyData = Keys.Escape Then Return True
            Return MyBase.IsInputKey(keyData)
        End Function
        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If Not e.Handled AndAlso (e.KeyCode = Keys.F4 OrElse (e.Alt AndAlso e.KeyCode = Keys.Down)) Then DropDown()
        End Sub
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Focus()
        End Sub
        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            MyBase.OnClick(e)
            DropDown()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            If mUpdating > 0 Then Exit Sub
            Dim g As Graphics = e.Graphics
            g.Clear(BackColor)
            Dim btn As Integer = Math.Min(16, Width \ 3)
            Dim sw As New Rectangle(2, 2, Math.Max(0, Height - 5), Math.Max(0, Height - 5))
            Using b As New SolidBrush(mColor)
                g.FillRectangle(b, sw)
            End Using
            g.DrawRectangle(SystemPens.ControlDark, sw)
            Dim name As String = IIf(mColor.IsEmpty, "", IIf(mColor.IsNamedColor, mColor.Name, _
                String.Format("{0},{1},{2}", mColor.R, mColor.G, mColor.B)))
            TextRenderer.DrawText(g, name, Font, New Rectangle(sw.Right + 3, 0, Width - sw.Right - btn - 3, Height), ForeColor, _
                TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
            ControlPaint.DrawComboButton(g, New Rectangle(Width - btn - 1, 1, btn, Height - 2), ButtonState.Flat)
            If BorderStyle <> UIElementBorderStyle.None Then
                ControlPaint.DrawBorder(g, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid)
            End If
            If Focused Then ControlPaint.DrawFocusRectangle(g, New Rectangle(sw.Right + 1, 2, Width - sw.Right - btn - 3, Height - 4))
        End Sub
        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e) : Invalidate()
        End Sub
        Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
            MyBase.OnLostFocus(e) : Invalidate()
        End Sub
    End Class

End Namespace
