' Extends the C1 FlexGrid so that cell lists open in a multi-column drop-down or an Infragistics
' colour picker placed over the cell, instead of in the grid's own editor. OnBeforeEdit raises
' PSBeforeEdit, moves the cell's list string into mComboList and sets the grid's ComboList to
' "..." so the cell shows only an ellipsis button. OnCellButtonClick then opens the drop-down or
' the picker for that button. Chosen values come back as PSAfterEdit, reported against mEditRow
' and mEditCol. Scrolling and moving to another cell keep the picker aligned and close it.
Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinEditors
Imports C1.Win.C1FlexGrid

Partial Public Class PSFlexGrid

    ''' <summary>
    ''' A new instance is built on every button click; WithEvents lets its PSAfterEdit be forwarded
    ''' by MultiCombo_PSAfterEdit.
    ''' </summary>
    Private WithEvents MultiCombo As MultiColumnDropDown
    ''' <summary>
    ''' Created lazily by the first "...Color" edit and then kept as a child control of the grid for
    ''' later colour edits.
    ''' </summary>
    Private WithEvents uColorCombo As UltraColorPicker

    ''' <summary>
    ''' The cell captured in OnBeforeEdit; picker events report this cell, not the grid's current
    ''' Row and Col.
    ''' </summary>
    Private mEditCol As Integer
    Private mEditRow As Integer
    Private mHasItemData As Boolean = False
    Private mEditingColor As Boolean = False
    Private mIsInBeforeEditing As Boolean = False

    Private mItemDataColName As String = "ItemDataColName"


    ''' <summary>
    ''' Holds the real list after Me.ComboList is overwritten with "..."; when empty, a button click
    ''' opens no drop-down.
    ''' </summary>
    Private mComboList As String = ""

    ''' <summary>
    ''' Raised from OnAfterEdit, forwarded from the drop-down, and raised on every picker colour
    ''' change and on Enter in the picker.
    ''' </summary>
    Event PSAfterEdit(ByVal sender As Object, ByVal e As PSEditEventArgs)
    ''' <summary>
    ''' Raised before an edit, on a move to another cell (with that cell's value), and by
    ''' InitialColorCombo as a preview whose handler may fill in Value.
    ''' </summary>
    Event PSBeforeEdit(ByVal sender As Object, ByVal e As PSEditEventArgs)

    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        ' MyClass.New runs this class's own parameterless constructor, so InitializeComponent runs
        ' before the grid joins the container.
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        Container.Add(Me)

    End Sub
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows.Forms Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Protected Overrides Sub OnAfterScroll(ByVal e As C1.Win.C1FlexGrid.RangeEventArgs)
        MyBase.OnAfterScroll(e)

        If Not uColorCombo Is Nothing And mEditingColor = True Then
            MoveControlToRowCol(uColorCombo, Me.Row, Me.Col)
            With uColorCombo
                .CloseUp()
                Me.Focus()
            End With
        End If

    End Sub

    ''' <summary>
    ''' While the picker is visible the whole after-edit, including the base call, is skipped; the
    ''' picker's handlers report the colour.
    ''' </summary>
    Protected Overrides Sub OnAfterEdit(ByVal e As C1.Win.C1FlexGrid.RowColEventArgs)
        Dim ET As PSEditEventArgs

        If Not uColorCombo Is Nothing Then
            If uColorCombo.Visible Then
                Exit Sub
            End If
        End If

        ' The indexer reads the value the grid has just committed to the cell.
        ET = New PSEditEventArgs(e.Row, e.Col, Me(e.Row, e.Col))

        RaiseEvent PSAfterEdit(Me, ET)

        MyBase.OnAfterEdit(e)

    End Sub

    Protected Overrides Sub OnBeforeEdit(ByVal e As C1.Win.C1FlexGrid.RowColEventArgs)
        Dim et As PSEditEventArgs
        mIsInBeforeEditing = True
        et = New PSEditEventArgs(e.Row, e.Col)

        RaiseEvent PSBeforeEdit(Me, et)

        ' An empty list, "..." or "|..." means a plain ellipsis button with no drop-down, so
        ' mComboList and the colour flag are cleared and a later button click opens nothing.
        If et.Cancel Or IsEmptyStr(Me.ComboList) Or Me.ComboList = "..." Or Me.ComboList = "|..." Then
            ' Copies the handler's cancel to the grid so the edit does not start.
            e.Cancel = et.Cancel
            mComboList = ""
            mEditingColor = False
        Else

            mEditCol = et.Col
            mEditRow = et.Row

            ' Example: a handler sets ComboList to "A|B". It is saved in mComboList and replaced
            ' by "...". If the next cell's handler sets nothing, ComboList is still "...", so the
            ' first branch clears mComboList.
            If Me.ComboList = "...Color" Then
                mComboList = Me.ComboList
                mEditingColor = True
                InitialColorCombo()
                ' The picker is prepared now, and the cell shows only the ellipsis button.
                Me.ComboList = "..."
            Else
                mEditingColor = False
                If mComboList <> Me.ComboList Then
                    mComboList = Me.ComboList
                End If
                Me.ComboList = "..."
            End If

        End If

        MyBase.OnBeforeEdit(e)

        mIsInBeforeEditing = False

    End Sub

    ''' <summary>
    ''' The cancel set by PSBeforeEdit handlers here is not copied to e; only the grid's own
    ''' e.Cancel is checked below.
    ''' </summary>
    Protected Overrides Sub OnBeforeRowColChange(ByVal e As C1.Win.C1FlexGrid.RangeEventArgs)
        MyBase.OnBeforeRowColChange(e)

        If e.NewRange.c1 >= 0 And e.NewRange.r1 >= 0 Then
            RaiseEvent PSBeforeEdit(Me, New PSEditEventArgs(e.NewRange.r1, e.NewRange.c1, Me(e.NewRange.r1, e.NewRange.c1)))
        End If

        If e.Cancel Then
            Exit Sub
        End If

        ' A negative index means no cell is selected, so the picker is hidden.
        If e.NewRange.c1 < 0 Or e.NewRange.r1 < 0 Then
            If Not (uColorCombo Is Nothing) Then
                uColorCombo.Visible = False
            End If
            Exit Sub
        End If

        If Not (uColorCombo Is Nothing) And e.NewRange.c1 >= 0 And e.NewRange.r1 >= 0 Then
            With uColorCombo
                .Visible = False
                MoveControlToRowCol(uColorCombo, e.NewRange.r1, e.NewRange.c1)
                .CloseUp()
                Me.Focus()
            End With
        End If
    End Sub

    Protected Overrides Sub OnCellButtonClick(ByVal e As C1.Win.C1FlexGrid.RowColEventArgs)
        MyBase.OnCellButtonClick(e)

        ' mEditingColor makes the two branches exclusive: a list opens the multi-column drop-down,
        ' and a colour edit opens the picker.
        If Not IsEmptyStr(mComboList) And Not mEditingColor Then

            MultiCombo = New MultiColumnDropDown(Me, e.Row, e.Col, mComboList, 10)
            MultiCombo.Show()
        End If

        If Not (uColorCombo Is Nothing) And mEditingColor = True Then
            MoveControlToRowCol(uColorCombo, e.Row, e.Col)

            With uColorCombo
                .Visible = True
                .Show()
                .DropDown()
            End With

        End If

    End Sub

    Private Sub MoveControlToRowCol(ByVal c As Control, ByVal iRow As Integer, ByVal iCol As Integer)
        With c
            ' Row and column positions are offset by ScrollPosition so the control lands on the
            ' cell as it appears on screen.
            .Left = Me.Cols(iCol).Left + Me.ScrollPosition.X
            .Top = Me.Rows(iRow).Top + Me.ScrollPosition.Y

            ' A size of -1 means the row uses the default height; with DefaultSize 20 the control
            ' is 20 high.
            .Height = IIf(Me.Rows.Item(iRow).Height = -1, Me.Rows.DefaultSize, Me.Rows.Item(iRow).Height)

            ' The rightmost visible column is stretched to the grid's edge; with grid width 500
            ' and Left 420, Width is 80.
            If iCol = Me.RightCol Then
                .Width = Me.Width - .Left
            Else
                .Width = IIf(Me.Cols.Item(iCol).Width = -1, Me.Cols.DefaultSize, Me.Cols.Item(iCol).Width)
            End If

        End With

    End Sub

    Private Function IsEmptyStr(ByVal s As String) As Boolean
        ' Whitespace-only counts as empty; VB Trim also turns Nothing into an empty string.
        IsEmptyStr = Trim(s).Length = 0
    End Function

    Private Sub InitialColorCombo()

        ' Built once and styled inside BeginUpdate/EndUpdate; later calls reuse it.
        If uColorCombo Is Nothing Then
            uColorCombo = New UltraColorPicker
            Me.Controls.Add(uColorCombo)
            With uColorCombo
                .BeginUpdate()

                .AutoSize = False
                .BorderStyle = Infragistics.Win.UIElementBorderStyle.Default
                .DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.OfficeXP
                .UseFlatMode = Infragistics.Win.DefaultableBoolean.True

                .EndUpdate()
            End With

        End If


        Dim preview As PSEditEventArgs
        preview = New PSEditEventArgs(mEditRow, mEditCol)

        ' The preview lets a handler supply the current colour in Value or cancel; on cancel the
        ' picker is neither moved nor shown.
        RaiseEvent PSBeforeEdit(Me, preview)

        If preview.Cancel Then
            Exit Sub
        End If

        MoveControlToRowCol(uColorCombo, preview.Row, preview.Col)

        With uColorCombo
            .Color = preview.Value
            .Visible = True
        End With

    End Sub


    'MultiDropChanged
    Private Sub MultiCombo_PSAfterEdit(ByVal sender As Object, ByVal e As PSEditEventArgs) Handles MultiCombo.PSAfterEdit
        ' Re-raised with the grid as sender so listeners see a single source.
        RaiseEvent PSAfterEdit(Me, e)
    End Sub


    'ColorPickerKeyDown
    Private Sub uColorCombo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles uColorCombo.KeyDown
        Try
            With uColorCombo
                Dim et As PSEditEventArgs

                ' Enter commits and closes the picker unless a handler cancels, in which case it
                ' stays open; Escape closes it without raising any event.
                If e.KeyCode = Windows.Forms.Keys.Enter Then

                    et = New PSEditEventArgs(mEditRow, mEditCol, .Color)
                    et.Cancel = False

                    RaiseEvent PSAfterEdit(Me, et)
                    If et.Cancel Then
                        Exit Sub
                    End If
                    .CloseUp()
                    .Visible = False
                    Me.Focus()

                ElseIf e.KeyCode = Windows.Forms.Keys.Escape Then
                    .CloseUp()
                    .Visible = False
                    Me.Focus()
                End If

            End With
        Catch ex As Exception
            ' Errors are reported through ComFun.AlertError rather than thrown back into the
            ' picker's event.
            ComFun.AlertError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Raised on every colour change, so pressing Enter afterwards reports the same colour a second
    ''' time.
    ''' </summary>
    Private Sub uColorCombo_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles uColorCombo.ColorChanged
        Dim et As PSEditEventArgs

        Try
            With uColorCombo
                et = New PSEditEventArgs(mEditRow, mEditCol, .Color)
                et.Cancel = False

                RaiseEvent PSAfterEdit(Me, et)
                If et.Cancel Then
                    Exit Sub
                End If

            End With

        Catch ex As Exception
            ComFun.AlertError(ex)
        End Try
    End Sub
End Class


''' <summary>
''' Public fields are shared with handlers, which can write Value or Cancel for the raiser to read
''' back. SelectedIndex defaults to -1 and ItemData defaults to "".
''' </summary>
Public Class PSEditEventArgs
    Inherits EventArgs

    Public Row As Integer
    Public Col As Integer
    Public Value As Object
    Public SelectedIndex As Integer

    Public ItemData As String

    Public Cancel As Boolean

    ''' <summary>
    ''' Row and Col stay 0 and Value stays Nothing.
    ''' </summary>
    Public Sub New()
        Cancel = False
    End Sub

    Public Sub New(ByVal Row As Integer, ByVal Col As Integer, Optional ByVal Value As Object = Nothing, _
                   Optional ByVal SelectedIndex As Integer = -1, Optional ByVal ItemData As String = "", Optional ByVal Cancel As Boolean = False)
        Me.Row = Row
        Me.Col = Col
        Me.Value = Value
        Me.SelectedIndex = SelectedIndex
        Me.ItemData = ItemData
        Me.Cancel = Cancel
    End Sub

End Class
