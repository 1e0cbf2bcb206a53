' Provides a grid-based editor for an ordered list of sort keys. Each data row below the grid's
' fixed rows maps to a clsSortItem in SortItems by a 1-based entry number, row minus Rows.Fixed
' plus 1. Display rebuilds the grid from SortItems, using SortColumns to turn each stored ColName
' into its Desc text. The add, insert and remove buttons change grid rows and SortItems together,
' and the PSBeforeEdit/PSAfterEdit handlers move values between the grid and the items.
' SortColumns and SortItems must be assigned before Display or any button is used.
Imports ComFun
Public Class ReportSort

#Region "VsEntryNo Col=0"
    ''' <summary>
    ''' Grid column indexes. Column 0 shows each row's entry number.
    ''' </summary>
    Private Enum Enum_Col
        colEntryNo = 0
        colItem = 1
        colAscend = 2
        colDescend = 3
    End Enum
#End Region

    ''' <summary>
    ''' SortColumns supplies the choosable columns, looked up by name for Desc and the dropdown
    ''' list. SortItems holds the keys being edited, addressed by entry number.
    ''' </summary>
    Public SortColumns As clsColumns
    Public SortItems As clsSortItems

    ''' <summary>
    ''' Raised by btnApply only after every item in SortItems has a non-empty ColName.
    ''' </summary>
    Public Event Apply As System.EventHandler

    Private Sub ReportSort_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Initialvs()
    End Sub

    ''' <summary>
    ''' Renumbers column 0 so data rows read 1, 2, 3…. With one fixed row, grid row 3 shows 3 - 1 +
    ''' 1 = 3. It is called after every row-count change so the shown numbers match the entry
    ''' numbers used to find items.
    ''' </summary>
    Private Sub AutoFillvsEntryCol()
        Dim r As Integer
        With vs
            For r = .Rows.Fixed To .Rows.Count - 1
                .Item(r, Enum_Col.colEntryNo) = r - .Rows.Fixed + 1
            Next
        End With
    End Sub

    Public Sub Display()
        Dim sortcol As clsColumn
        Dim sortItem As clsSortItem
        Dim i As Integer
        With vs
            Initialvs()
            If SortItems Is Nothing Then Exit Sub
            If SortItems.Count = 0 Then Exit Sub
            ' Sizes the grid to one row per item. For example, 3 items with 1 fixed row give 4
            ' rows.
            .Rows.Count = SortItems.Count + .Rows.Fixed
            AutoFillvsEntryCol()

            For i = .Rows.Fixed To .Rows.Count - 1
                ' A row whose item or column is not found keeps only its number, with blank Desc
                ' and checks.
                sortItem = CType(Me.SortItems.ItemByEntry(i - .Rows.Fixed + 1), clsSortItem)
                If Not sortItem Is Nothing Then
                    sortcol = SortColumns.ItemByName(sortItem.ColName)
                    If Not sortcol Is Nothing Then
                        .Item(i, Enum_Col.colItem) = sortcol.Desc
                        ' Exactly one of the two check cells ends up checked, chosen from
                        ' SortType.
                        .SetCellCheck(i, Enum_Col.colAscend, CType(IIf(sortItem.SortType = Enum_SortType.EST_Asc, C1.Win.C1FlexGrid.CheckEnum.Checked, C1.Win.C1FlexGrid.CheckEnum.Unchecked), C1.Win.C1FlexGrid.CheckEnum))
                        .SetCellCheck(i, Enum_Col.colDescend, CType(IIf(sortItem.SortType = Enum_SortType.EST_Desc, C1.Win.C1FlexGrid.CheckEnum.Checked, C1.Win.C1FlexGrid.CheckEnum.Unchecked), C1.Win.C1FlexGrid.CheckEnum))
                    End If
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Removes all data rows, leaving only the fixed header rows.
    ''' </summary>
    Public Sub Initialvs()
        With vs
            .Rows.Count = .Rows.Fixed
            .AutoSizeRows()
        End With
    End Sub

    ''' <summary>
    ''' Appends a row and a new item whose entry equals the new data-row count. With Fixed 1, the
    ''' count going to 4 gives entry 3.
    ''' </summary>
    Private Sub btnAddRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddRow.Click
        Dim sortItem As clsSortItem
        vs.Rows.Count = vs.Rows.Count + 1
        AutoFillvsEntryCol()

        sortItem = New clsSortItem
        sortItem.EntryNo = vs.Rows.Count - vs.Rows.Fixed
        SortItems.InsertEntry(sortItem)
    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Dim sortItem As clsSortItem
        ' Stops at the first item with an empty ColName and reports its entry number, so Apply is
        ' not raised.
        For Each sortItem In SortItems
            If IsEmptyStr(sortItem.ColName) Then
                Alert("第" & sortItem.EntryNo & "行的列名为空。")
                Exit Sub
            End If
        Next

        RaiseEvent Apply(Me, New System.EventArgs)
    End Sub

    Private Sub btnInsertRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsertRow.Click
        Dim sortItem As clsSortItem
        With vs
            ' Requires a current row inside the data rows. The blank row is inserted at the cursor
            ' position and the new item takes that row's entry number.
            If .Rows.Count = .Rows.Fixed Then Exit Sub
            If .Row < .Rows.Fixed Or .Row > .Rows.Count - 1 Then Exit Sub
            .AddItem("", .Row)
            AutoFillvsEntryCol()

            sortItem = New clsSortItem
            sortItem.EntryNo = .Row - .Rows.Fixed + 1
            SortItems.InsertEntry(sortItem)
        End With
    End Sub

    Private Sub btnRemoveRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveRow.Click
        With vs
            If .Rows.Count = .Rows.Fixed Then Exit Sub
            If .Row < .Rows.Fixed Or .Row > .Rows.Count - 1 Then Exit Sub

            ' The item is removed by an entry number derived from .Row before RemoveItem changes
            ' the grid, so the number refers to the row the user picked.
            SortItems.RemoveByEntry(.Row - .Rows.Fixed + 1)

            .RemoveItem(.Row)
            AutoFillvsEntryCol()
            .Focus()
        End With
    End Sub

    Private Sub btnRemoveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveAll.Click
        ' Empties both the item list and the grid so they stay the same length.
        SortItems.Clear()
        Initialvs()
    End Sub

    ''' <summary>
    ''' Writes an edit back to the item found by e.Row. A negative SelectedIndex or an unknown
    ''' column name clears ColName and the cell. A valid choice stores ColName, shows Desc and
    ''' redraws the checks from SortType.
    ''' </summary>
    Private Sub vs_PSAfterEdit(ByVal sender As Object, ByVal e As PSEditEventArgs) Handles vs.PSAfterEdit
        Dim sortitem As clsSortItem
        Dim sortcolumn As clsColumn
        With vs
            sortitem = CType(Me.SortItems.ItemByEntry(e.Row), clsSortItem)
            If sortitem Is Nothing Then Exit Sub
            Select Case e.Col
                Case Enum_Col.colItem
                    If e.SelectedIndex < 0 Then
                        sortitem.ColName = ""
                        .Item(e.Row, e.Col) = ""
                    Else
                        sortcolumn = SortColumns.ItemByName(e.ItemData)
                        If Not sortcolumn Is Nothing Then
                            sortitem.ColName = sortcolumn.ColName
                            .Item(e.Row, e.Col) = sortcolumn.Desc
                            .SetCellCheck(e.Row, Enum_Col.colAscend, CType(IIf(sortitem.SortType = Enum_SortType.EST_Asc, C1.Win.C1FlexGrid.CheckEnum.Checked, C1.Win.C1FlexGrid.CheckEnum.Unchecked), C1.Win.C1FlexGrid.CheckEnum))
                            .SetCellCheck(e.Row, Enum_Col.colDescend, CType(IIf(sortitem.SortType = Enum_SortType.EST_Desc, C1.Win.C1FlexGrid.CheckEnum.Checked, C1.Win.C1FlexGrid.CheckEnum.Unchecked), C1.Win.C1FlexGrid.CheckEnum))
                        Else
                            sortitem.ColName = ""
                            .Item(e.Row, e.Col) = ""
                        End If
                    End If
                Case Enum_Col.colAscend
                    ' Checking one direction sets SortType and unchecks the other. Unchecking does
                    ' nothing, so SortType keeps its previous value.
                    If .GetCellCheck(e.Row, e.Col) = C1.Win.C1FlexGrid.CheckEnum.Checked Then
                        sortitem.SortType = Enum_SortType.EST_Asc
                        .SetCellCheck(e.Row, Enum_Col.colDescend, C1.Win.C1FlexGrid.CheckEnum.Unchecked)
                    End If
                Case Enum_Col.colDescend
                    If .GetCellCheck(e.Row, e.Col) = C1.Win.C1FlexGrid.CheckEnum.Checked Then
                        sortitem.SortType = Enum_SortType.EST_Desc
                        .SetCellCheck(e.Row, Enum_Col.colAscend, C1.Win.C1FlexGrid.CheckEnum.Unchecked)
                    End If
            End Select
        End With
    End Sub

    Private Sub vs_PSBeforeEdit(ByVal sender As Object, ByVal e As PSEditEventArgs) Handles vs.PSBeforeEdit
        Dim sortitem As clsSortItem
        With vs
            ' ComboList is cleared for every column, so only the item column gets a dropdown. That
            ' dropdown is filled from SortColumns and preselected with the current ColName through
            ' e.ItemData.
            .ComboList = ""
            Select Case e.Col
                Case Enum_Col.colItem
                    sortitem = CType(Me.SortItems.ItemByEntry(e.Row), clsSortItem)
                    If sortitem Is Nothing Then Exit Sub
                    .ComboList = SortColumns.ComboxString(False)
                    e.ItemData = sortitem.ColName
            End Select
        End With
    End Sub

End Class
