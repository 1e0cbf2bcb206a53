' Lets a user build a list of report filter conditions, one per row of vs, with each row matched
' to a clsCondition in FilterConditions by a one-based entry number. The add, insert and remove
' handlers change rows and conditions together and then renumber, so rows and entries stay in
' step. The before-edit handlers load each cell's combo list and preselect the stored code. The
' after-edit handler writes the choice back into the condition and rewrites the cell with
' normalized text. Display must run after FilterColumns and FilterConditions are set, and Apply is
' raised only when every condition names a column.
Imports C1.Win.C1FlexGrid
Imports Infragistics.Win
Imports ComFun.ModuleCommonFunction

Public Class ReportFilter
    Inherits System.Windows.Forms.UserControl
    ''' <summary>
    ''' Column indexes of vs, one per part of a condition; they are used both to write cells and to
    ''' pick the branch for an edited e.Col.
    ''' </summary>
    Private Enum Enum_Col
        colEntryNo = 0
        colItem = 1
        colComparer = 2
        colValue = 3
        colOrAnd = 4
    End Enum
    ''' <summary>
    ''' Columns a condition may refer to, looked up by ColName; Display shows nothing when this is
    ''' Nothing or empty.
    ''' </summary>
    Public FilterColumns As clsColumns
    ''' <summary>
    ''' Conditions shown in the rows, found by entry number through ItemByEntry and kept in step
    ''' with the rows by the row buttons.
    ''' </summary>
    Public FilterConditions As clsConditions
    Public Event Apply As EventHandler
    ''' <summary>
    ''' Raised from vs_BeforeEdit for lookup columns; the handler fills Value or sets bCancel to
    ''' leave the condition unchanged.
    ''' </summary>
    Public Event LookupColValue As LookColValueEventHandler

    Private Sub ReportFilter_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Initialvs()
    End Sub
    ''' <summary>
    ''' Writes the running number into colEntryNo; with one fixed row and four rows, rows 1 to 3 get
    ''' 1, 2 and 3. It must run after every row insert or removal so the numbers match the
    ''' conditions' entries.
    ''' </summary>
    Private Sub AutoFillvsEntryCol()
        Dim i As Int32

        With vs
            For i = .Rows.Fixed To .Rows.Count - 1
                .Item(i, Enum_Col.colEntryNo) = i - .Rows.Fixed + 1
            Next
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds the rows from scratch: with one fixed row and three conditions the count becomes 4
    ''' and rows 1 to 3 show entries 1 to 3. A row whose entry or column is not found keeps only its
    ''' number.
    ''' </summary>
    Public Sub Display()
        Dim lngCount As Int32
        Dim objCondition As clsCondition
        Dim objColumn As clsColumn

        Initialvs()
        If FilterColumns Is Nothing Then Exit Sub
        If FilterColumns.Count = 0 Then Exit Sub
        With vs
            .Rows.Count = .Rows.Fixed + FilterConditions.Count
            AutoFillvsEntryCol()
            For lngCount = .Rows.Fixed To .Rows.Count - 1
                objCondition = FilterConditions.ItemByEntry(lngCount - .Rows.Fixed + 1)
                If Not objCondition Is Nothing Then
                    objColumn = FilterColumns.ItemByName(objCondition.ColName)
                    If Not objColumn Is Nothing Then
                        .Item(lngCount, Enum_Col.colItem) = objColumn.Desc
                        .Item(lngCount, Enum_Col.colComparer) = objCondition.ComparerDesc
                        .Item(lngCount, Enum_Col.colValue) = objCondition.Value
                        .Item(lngCount, Enum_Col.colOrAnd) = objCondition.OrAndDesc
                    End If
                End If
            Next

        End With
    End Sub
    ''' <summary>
    ''' Drops every non-fixed row; shared by Load, Display and Remove All.
    ''' </summary>
    Public Sub Initialvs()
        With vs
            .Rows.Count = .Rows.Fixed
            .AutoSizeRows()
        End With
    End Sub

    ''' <summary>
    ''' Appends a row and an empty condition whose entry equals the new data row count; with one
    ''' fixed row and a count rising to 3, the entry is 2.
    ''' </summary>
    Private Sub btnAddRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddRow.Click
        Dim objCondition As clsCondition

        vs.Rows.Count += 1
        AutoFillvsEntryCol()
        objCondition = New clsCondition
        objCondition.EntryNo = vs.Rows.Count - vs.Rows.Fixed
        FilterConditions.InsertEntry(objCondition)
        ' Clearing the selection and then selecting the last row leaves the cursor on the added
        ' condition.
        vs.Row = -1
        vs.Row = vs.Rows.Count - 1
    End Sub

    ''' <summary>
    ''' Stops at the first condition with an empty column name and alerts with its entry number, so
    ''' Apply is never raised for an incomplete filter.
    ''' </summary>
    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Dim objCondition As clsCondition
        For Each objCondition In FilterConditions
            If IsEmptyStr(objCondition.ColName) Then
                Alert("第" & CStr(objCondition.EntryNo) & "行的列名为空。")
                Exit Sub
            End If
        Next
        RaiseEvent Apply(Me, New EventArgs)
    End Sub

    ''' <summary>
    ''' Adds an empty row at the current row, pushing that row down so the new one takes its index;
    ''' with one fixed row and Row 2 the new entry is 2.
    ''' </summary>
    Private Sub btnInsertRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsertRow.Click
        Dim objCondition As clsCondition
        With vs
            ' Needs at least one data row and a current row inside the data area; otherwise
            ' nothing changes.
            If .Rows.Count = .Rows.Fixed Then Exit Sub
            If .Row < .Rows.Fixed Or .Row > .Rows.Count - 1 Then Exit Sub
            .AddItem("", .Row)
            AutoFillvsEntryCol()
            objCondition = New clsCondition
            objCondition.EntryNo = .Row - .Rows.Fixed + 1
            FilterConditions.InsertEntry(objCondition)
        End With
    End Sub

    Private Sub btnRemoveRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveRow.Click
        With vs
            If .Rows.Count = .Rows.Fixed Then Exit Sub
            If .Row < .Rows.Fixed Or .Row > .Rows.Count - 1 Then Exit Sub
            ' The entry is taken while .Row still points at the row being removed; the condition
            ' goes first, then the row, then the numbers are refreshed.
            FilterConditions.RemoveByEntry(.Row - .Rows.Fixed + 1)
            .RemoveItem(.Row)
            AutoFillvsEntryCol()
        End With
    End Sub

    ''' <summary>
    ''' Empties both the conditions and the rows so they stay matched.
    ''' </summary>
    Private Sub btnRemoveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveAll.Click
        FilterConditions.Clear()
        Initialvs()
    End Sub

    ''' <summary>
    ''' Writes an edited cell back into the condition for e.Row and then rewrites the cell from the
    ''' stored value, so the display always shows what the condition holds.
    ''' </summary>
    Private Sub vs_PSAfterEdit(ByVal sender As Object, ByVal e As PSEditEventArgs) Handles vs.PSAfterEdit
        Dim objColumn As clsColumn
        Dim objCondition As clsCondition
        With vs
            objCondition = FilterConditions.ItemByEntry(e.Row)
            If objCondition Is Nothing Then Exit Sub
            Select Case e.Col
                Case Enum_Col.colItem
                    ' No selection clears the column name, which makes Apply reject this row.
                    If e.SelectedIndex < 0 Then
                        objCondition.ColName = ""
                        .Item(e.Row, e.Col) = ""
                        Exit Sub
                    End If
                    objColumn = FilterColumns.ItemByName(e.ItemData)
                    If Not objColumn Is Nothing Then
                        objCondition.ColName = objColumn.ColName
                        ' Choosing a column resets the value to suit its type. Boolean becomes
                        ' false and Date becomes today. Float keeps a numeric old value, so "12.5"
                        ' stays 12.5 and "abc" becomes 0.0. Integer rounds, so "12.7" becomes 13.
                        ' Both list types are emptied, and Text takes the cell text.
                        Select Case objColumn.DataType
                            Case Enum_ColDataType.CDT_Boolean
                                objCondition.Value = False
                                .Item(e.Row, Enum_Col.colValue) = "否"
                            Case Enum_ColDataType.CDT_Date
                                objCondition.Value = Today
                                .Item(e.Row, Enum_Col.colValue) = Format(objCondition.Value, "yyyy-MM-dd")
                            Case Enum_ColDataType.CDT_Float
                                If IsNumeric(objCondition.Value) Then
                                    objCondition.Value = Val(objCondition.Value)
                                Else
                                    objCondition.Value = 0.0
                                End If
                                .Item(e.Row, Enum_Col.colValue) = IIf(objCondition.Value Is Nothing, 0, objCondition.Value)
                            Case Enum_ColDataType.CDT_Integer
                                If IsNumeric(objCondition.Value) Then
                                    objCondition.Value = CInt(Val(objCondition.Value))
                                Else
                                    objCondition.Value = 0
                                End If
                                .Item(e.Row, Enum_Col.colValue) = objCondition.Value
                            Case Enum_ColDataType.CDT_List, Enum_ColDataType.CDT_ListNo
                                objCondition.Value = String.Empty
                                .Item(e.Row, Enum_Col.colValue) = String.Empty
                            Case Enum_ColDataType.CDT_Text
                                objCondition.Value = CStr(.Item(e.Row, Enum_Col.colValue))
                        End Select
                        ' A new column also resets the link to And and refreshes the comparer and
                        ' link text.
                        objCondition.OrAnd = Enum_OrAnd.OA_And
                        .Item(e.Row, Enum_Col.colItem) = objColumn.Desc
                        .Item(e.Row, Enum_Col.colComparer) = objCondition.ComparerDesc
                        .Item(e.Row, Enum_Col.colOrAnd) = objCondition.OrAndDesc
                    Else
                        objCondition.ColName = ""
                        .Item(e.Row, e.Col) = ""
                    End If
                ' No selection falls back to EC_FirstOne; otherwise Val turns the code held in
                ' ItemData into the comparer.
                Case Enum_Col.colComparer
                    If e.SelectedIndex < 0 Then
                        objCondition.Comparer = Enum_Comparer.EC_FirstOne
                    Else
                        objCondition.Comparer = Val(e.ItemData)
                    End If
                    .Item(e.Row, e.Col) = objCondition.ComparerDesc
                ' Date and number input is parsed only when valid; otherwise the old value stays
                ' and is written back, so typing "abc" into an Integer cell holding 5 shows 5
                ' again.
                Case Enum_Col.colValue
                    objColumn = FilterColumns.ItemByName(objCondition.ColName)
                    If objColumn Is Nothing Then Exit Sub
                    Select Case objColumn.DataType
                        Case Enum_ColDataType.CDT_Boolean
                            If e.SelectedIndex >= 0 Then objCondition.Value = CBool(e.ItemData)
                            If objCondition.Value Then
                                .Item(e.Row, e.Col) = "是"
                            Else
                                .Item(e.Row, e.Col) = "否"
                            End If
                        Case Enum_ColDataType.CDT_Date
                            If IsDate(.Item(e.Row, e.Col)) Then objCondition.Value = CDate(.Item(e.Row, e.Col))
                            .Item(e.Row, e.Col) = Format(objCondition.Value, "yyyy-MM-dd")
                        Case Enum_ColDataType.CDT_Float
                            If IsNumeric(.Item(e.Row, e.Col)) Then objCondition.Value = Val(.Item(e.Row, e.Col))
                            .Item(e.Row, e.Col) = IIf(objCondition.Value Is Nothing, 0, objCondition.Value)
                        Case Enum_ColDataType.CDT_Integer
                            If IsNumeric(.Item(e.Row, e.Col)) Then objCondition.Value = CInt(Val(.Item(e.Row, e.Col)))
                            .Item(e.Row, e.Col) = objCondition.Value
                        ' List stores the shown text, while ListNo shows the text but stores the
                        ' selected code as an integer.
                        Case Enum_ColDataType.CDT_List
                            .Item(e.Row, e.Col) = e.Value
                            objCondition.Value = CStr(.Item(e.Row, e.Col))
                        Case Enum_ColDataType.CDT_ListNo
                            .Item(e.Row, e.Col) = e.Value
                            If e.SelectedIndex >= 0 Then objCondition.Value = CInt(e.ItemData)
                        Case Enum_ColDataType.CDT_Text
                            objCondition.Value = CStr(.Item(e.Row, e.Col))
                    End Select
                Case Enum_Col.colOrAnd
                    ' Without a selection the old link is kept and redisplayed.
                    If e.SelectedIndex >= 0 Then objCondition.OrAnd = e.ItemData
                    .Item(e.Row, e.Col) = objCondition.OrAndDesc
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Clears the combo list first, so a cell without a list opens a plain editor, then loads the
    ''' list for the column and passes the stored code in ItemData to preselect it.
    ''' </summary>
    Private Sub vs_PSBeforeEdit(ByVal sender As Object, ByVal e As PSEditEventArgs) Handles vs.PSBeforeEdit
        Dim objCondition As clsCondition
        Dim objColumn As clsColumn
        With vs
            .ComboList = ""
            objCondition = FilterConditions.ItemByEntry(e.Row)
            If objCondition Is Nothing Then Exit Sub
            Select Case e.Col
                Case Enum_Col.colItem
                    .ComboList = FilterColumns.ComboxString(False)
                    e.ItemData = objCondition.ColName
                Case Enum_Col.colComparer
                    .ComboList = ComparerListString(False)
                    e.ItemData = CStr(objCondition.Comparer)
                Case Enum_Col.colValue
                    objColumn = FilterColumns.ItemByName(objCondition.ColName)
                    If objColumn Is Nothing Then Exit Sub
                    ' The column's own list is used; an empty list gives a plain text editor.
                    .ComboList = objColumn.List
                    e.Value = .GetData(e.Row, e.Col)
                    ' Columns with a list preselect the stored value through ItemData.
                    If Not IsEmptyStr(objColumn.List) Then e.ItemData = CStr(objCondition.Value)
                Case Enum_Col.colOrAnd
                    .ComboList = OrAndListString
                    e.ItemData = CStr(objCondition.OrAnd)
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Runs only for the value cell of a lookup column: it cancels the edit and asks the host for
    ''' the value through LookupColValue.
    ''' </summary>
    Private Sub vs_BeforeEdit(ByVal sender As Object, ByVal e As RowColEventArgs) Handles vs.BeforeEdit
        Dim objCondition As clsCondition
        Dim objColumn As clsColumn
        Dim objArgs As LookColValueEventArgs
        ' The value of a lookup column comes from the host instead of an editor.
        If e.Col <> Enum_Col.colValue Then Exit Sub
        objCondition = FilterConditions.ItemByEntry(e.Row)
        If objCondition Is Nothing Then Exit Sub
        objColumn = FilterColumns.ItemByName(objCondition.ColName)
        If objColumn Is Nothing OrElse Not objColumn.Lookup Then Exit Sub
        e.Cancel = True
        objArgs = New LookColValueEventArgs(objColumn.ColName)
        RaiseEvent LookupColValue(Me, objArgs)
        ' When the host cancels, the stored value and the cell stay as they were; otherwise both
        ' take the returned value.
        If objArgs.bCancel Then Exit Sub
        objCondition.Value = objArgs.Value
        vs.Item(e.Row, e.Col) = objArgs.Value
    End Sub

End Class
