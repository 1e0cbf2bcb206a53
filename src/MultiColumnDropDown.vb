' Pops up a borderless grid under a PSFlexGrid cell, filled from a |-separated list, and reports
' the picked row through PSAfterEdit. The constructor parses the list, makes the first entry a
' fixed header, highlights the row that matches the cell's shown text, then sizes and places the
' form. Click, Deactivate, Tab, Enter, Left and Right all go through Accept, which raises
' PSAfterEdit only when a row is highlighted and then closes; Escape closes without raising.
Imports System.Windows.Forms
Imports System.Drawing

Imports C1.Win.C1FlexGrid

Partial Friend Class MultiColumnDropDown
    Implements System.ComponentModel.ISupportInitialize

    ''' <summary>
    ''' Grid row and column of the cell being edited, passed back unchanged in PSAfterEdit.
    ''' </summary>
    Private _row As Integer
    Private _col As Integer
    Public Event PSAfterEdit As PSAfterEditEventHandler

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    Friend Sub New(ByVal grid As PSFlexGrid, ByVal row As Integer, ByVal col As Integer, ByVal ComboList As String, ByVal maxRows As Integer)
        MyBase.New()

        _row = row
        _col = col

        _flex = New PSFlexGrid
        BeginInit()
        _flex.Dock = DockStyle.Fill

        _flex.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        _flex.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        _flex.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        _flex.AllowEditing = False
        _flex.AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.FromCursor
        _flex.Rows.Count = 0
        _flex.Rows.Fixed = 0
        _flex.Cols.Fixed = 0
        _flex.Cols.Count = 1
        _flex.KeyActionTab = KeyActionEnum.MoveDown
        _flex.TabIndex = 0

        ' Takes font and styles from the owning grid so the list looks like the cell it drops
        ' from.
        _flex.Font = grid.Font
        _flex.Styles = grid.Styles

        EndInit()

        Dim arr(), item(), itemdata As String
        Dim s As String
        Dim I, J As Integer

        If ComboList.StartsWith("|") Then ComboList = ComboList.Substring(1)

        arr = ComboList.Split("|"c)
        '''''''''''''''''''''''''''
        ' 逐行向下拉列表中添加数据
        For J = arr.GetLowerBound(0) To arr.GetUpperBound(0)
            s = arr(J)
            itemdata = ""
            ' 获取隐藏数据
            If s.StartsWith("#") Then
                ' InStr is 1-based, so for the entry #12;Label the ; is at 4, giving Substring(1,
                ' 2) = 12 as hidden data and s.Substring(4) = Label as the text. An entry starting
                ' with # must contain ; or Substring raises.
                itemdata = s.Substring(1, InStr(s, ";") - 2)
                s = s.Substring(InStr(s, ";"))
            End If
            ' The first entry is the header and is split on ; into column titles; later entries
            ' are split on tabs into columns, after skipping any text through their first ;.
            If J = arr.GetLowerBound(0) Then
                item = s.Split(";"c)
            Else
                item = s.Substring(InStr(s, ";")).Split(vbTab)
            End If
            ' 自动调整列数 
            If item.Length > _flex.Cols.Count Then _flex.Cols.Count = item.Length
            ' 添加数据 
            _flex.AddItem(item)
            ' The hidden code rides on the row. An entry without "#" has none.
            _flex.Rows(_flex.Rows.Count - 1).UserData = itemdata
        Next
        ' Made fixed only after all rows are added, which turns the first parsed entry into the
        ' header, so data rows and the search below start at row 1.
        _flex.Rows.Fixed = 1
        _flex.Row = -1
        ' 将当前单元格的值选上
        s = grid.GetDataDisplay(row, col)
        ' Exact match against the cell's display text; if nothing matches, Row stays -1 and no row
        ' is highlighted.
        For I = 1 To _flex.Rows.Count - 1
            If _flex.GetDataDisplay(I, 0) = s Then
                _flex.Row = I
                Exit For
            End If
        Next
        ''''''''''

        Me.Controls.Add(_flex)

        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Me.StartPosition = FormStartPosition.Manual
        Dim r As Rectangle = grid.GetCellRect(row, col, True)
        r = grid.RectangleToScreen(r)
        Me.Location = New Point(r.Left, r.Bottom)

        Dim visRows, Height, Width, colCount As Integer
        _flex.AutoSizeCols(4)
        ' visRows counts the header row too; with maxRows 8 and 15 rows the form shows 8 rows and
        ' adds a scroll-bar width to its width.
        visRows = Math.Min(maxRows, _flex.Rows.Count)
        colCount = _flex.Cols.Count
        Width = _flex.Cols(colCount - 1).Right + 2
        Height = visRows * _flex.Rows.DefaultSize + 2
        If visRows < _flex.Rows.Count Then Width += SystemInformation.VerticalScrollBarWidth
        Me.ClientSize = New Size(Width, Height)
        Me.Width = Width
    End Sub
#Region "ISupportInitialize implementation"
    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        _flex.BeginInit()
    End Sub
    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        _flex.EndInit()
    End Sub

    ''' <summary>
    ''' Deactivate also lands here, so clicking away from the pop-up commits the highlighted row
    ''' instead of discarding it.
    ''' </summary>
    Private Sub _flex_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _flex.Click, Me.Deactivate
        Accept()
    End Sub

    Private Sub _flex_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _flex.KeyDown
        Select Case e.KeyCode
            Case Keys.Down
                ' Gives the Down arrow a starting row when nothing is selected yet.
                If _flex.Row < 0 And _flex.Rows.Count > 1 Then
                    _flex.Row = 0
                End If
            Case Keys.Tab, Keys.Enter, Keys.Left, Keys.Right
                e.Handled = True
                Accept()
            Case Keys.Escape

                e.Handled = True
                ' Cleared before Close so the Deactivate raised by closing finds no row and raises
                ' nothing.
                _flex.Row = -1
                Me.Close()
        End Select
    End Sub

    Private Sub Accept()
        If _flex.Row > -1 Then
            Dim ev As New PSEditEventArgs
            ev.Col = _col
            ev.Row = _row
            ' Grid row minus the header, so the first data row, at grid row 1, reports index 0.
            ev.SelectedIndex = _flex.Row - 1
            ev.Value = _flex.Item(_flex.Row, 0)
            If _flex.Rows(_flex.Row).UserData IsNot Nothing Then
                ev.ItemData = CType(_flex.Rows(_flex.Row).UserData, String)
            Else
                ev.ItemData = ""
            End If

            ev.Cancel = False
            RaiseEvent PSAfterEdit(Me, ev)
            ' Cleared as Escape does, so the Deactivate that Close fires accepts nothing again.
            _flex.Row = -1
        End If
        Me.Close()
    End Sub
#End Region
End Class
