' A host program of ReportSetup: a grid of sample rows with the report format's menus, panels,
' page setup, preview, print and a property popup. It does only the host's part.
Public Class frmExample
    Inherits Form

    ''' <summary>
    ''' mFormat carries the report's columns and page setup. Its ApplyFilter, ApplySort, ApplyFind,
    ''' LookupColValue, SaveCurrentFormat, ApplyFormat and TranslateSymbol events are handled below,
    ''' and most of those handlers end by rebuilding mView and calling FillGrid.
    ''' </summary>
    Private WithEvents mFormat As New clsReportFormat
    ''' <summary>
    ''' Clicks on every tool arrive in mTbm_ToolClick, which picks the action by the tool's key, so
    ''' the keys given in New must match its Case labels.
    ''' </summary>
    Private WithEvents mTbm As New UltraToolbarsManager
    ''' <summary>
    ''' Stays Nothing until the Properties tool is first clicked. Its WithEvents handlers take
    ''' effect only once it is assigned there.
    ''' </summary>
    Private WithEvents mProps As clsPopupPropertyGrid
    Private mGrid As New PSFlexGrid
    Private lblStatus As New Label
    ''' <summary>
    ''' Filter and sort are applied to this view rather than to the grid. FillGrid then copies
    ''' whatever rows the view currently exposes.
    ''' </summary>
    Private mView As DataView

    Public Shared Sub Main()
        ' An error in a handler is shown and the program goes on.
        AddHandler Application.ThreadException, Sub(s, e) AlertError(e.Exception)
        Application.Run(New frmExample)
    End Sub

    Public Sub New()
        Name = "frmExample"
        Text = "ReportSetup 示例"
        Size = New Size(900, 560)
        ' PropTarget and mProps_FillcmbObject tell the grid apart from the form by this name.
        mGrid.Name = "vsReport"
        mGrid.Dock = DockStyle.Fill
        ' The grid is display-only, and FillGrid writes every cell value in code.
        mGrid.AllowEditing = False
        lblStatus.Dock = DockStyle.Bottom
        lblStatus.Height = 22
        Controls.Add(mGrid)
        Controls.Add(lblStatus)
        ' The view must exist before FillGrid runs at the end of New.
        mView = New DataView(SampleTable())

        ' Menu bar "MainMenu" with the menus DockToForm looks for.
        mTbm.DockWithinContainer = Me
        Dim mainMenu As UltraToolbar = mTbm.Toolbars.Add("MainMenu")
        Dim pmFile As PopupMenuTool = AddTool(mainMenu.Tools, New PopupMenuTool("MainFile"), "文件(&F)")
        AddTool(pmFile.Tools, New PopupControlContainerTool("FormatList"), "格式列表")
        ' These ButtonTool keys are the Case labels handled in mTbm_ToolClick.
        AddTool(pmFile.Tools, New ButtonTool("PageSetup"), "页面设置...")
        AddTool(pmFile.Tools, New ButtonTool("Preview"), "打印预览")
        AddTool(pmFile.Tools, New ButtonTool("Print"), "打印")
        AddTool(pmFile.Tools, New ButtonTool("PrintChoose"), "打印到...")
        AddTool(pmFile.Tools, New ButtonTool("Properties"), "属性")
        Dim pmView As PopupMenuTool = AddTool(mainMenu.Tools, New PopupMenuTool("MainView"), "视图(&V)")
        AddTool(pmView.Tools, New PopupControlContainerTool("Filter"), "过滤")
        AddTool(pmView.Tools, New PopupControlContainerTool("Find"), "查找")
        AddTool(pmView.Tools, New PopupControlContainerTool("Sort"), "排序")

        ' The report: its columns, insert symbols and a header using them; two header rows for the
        ' two-line caption.
        Dim cols As New clsColumns
        ' FillGrid looks up each display column by ColName in both the grid and mView, so the
        ' names used here are the same as SampleTable's column names.
        cols.Add("Name", "名称", 90, , , Enum_ColApplyFor.CAF_ALL)
        cols.Add("Customer", "客户", 80, , , , , True)
        cols.Add("Qty", "数量", 50, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, Enum_ColDataType.CDT_Integer, Enum_ColApplyFor.CAF_ALL)
        cols.Add("Price", "单价" & vbCr & "(元)", 70, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, Enum_ColDataType.CDT_Float, Enum_ColApplyFor.CAF_ALL, "0.00")
        cols.Add("Day", "日期", 90, , Enum_ColDataType.CDT_Date, Enum_ColApplyFor.CAF_ALL, "yyyy-MM-dd")
        cols.Add("Paid", "已付", 50, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter, Enum_ColDataType.CDT_Boolean)
        cols.Add("Kind", "类别", 60, , Enum_ColDataType.CDT_List, , , , "类别|#A;A|#B;B|#C;C")
        cols.Add("Grade", "等级", 50, , Enum_ColDataType.CDT_ListNo, Enum_ColApplyFor.CAF_ALL, , , "等级|#1;一级|#2;二级|#3;三级")
        mFormat.Title = "ReportSetup 示例"
        mFormat.InitialColumns(cols, False)
        With mFormat.Report.PageSetup
            .InitialInsertSymbols()
            ' PageHeader holds the header editor's RTF (制表人：as \u escapes).
            .PageHeader = "{\rtf1\ansi\deff0{\fonttbl{\f0 SimSun;}}\f0\fs18 [#T]\par [#CN]  \u21046?\u-30616?\u20154?\u-230?[#R]  [#CD] [#CM]\par}"
            .FlexFormat.FixedRows = 2
        End With
        ' SetupFlex runs only after every report setting, FixedRows included, is in place.
        ' FillGrid sizes rows from mGrid.Rows.Fixed, so it must come after this call.
        mFormat.SetupFlex(mGrid)
        FillGrid()
    End Sub

    ' The panels are docked once the form exists, so each one loads before Display fills it.
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        mFormat.DockToForm(Me)
    End Sub

    ''' <summary>
    ''' Returns the tool it was given. Assigning the ToolBase to a PopupMenuTool variable in New
    ''' relies on implicit narrowing.
    ''' </summary>
    Private Function AddTool(ByVal tools As ToolsCollection, ByVal tool As ToolBase, ByVal caption As String) As ToolBase
        tools.Add(tool)
        tool.SharedProps.Caption = caption
        Return tool
    End Function

    Private Shared Function SampleTable() As DataTable
        Dim t As New DataTable
        t.Columns.Add("Name", GetType(String))
        t.Columns.Add("Customer", GetType(String))
        t.Columns.Add("Qty", GetType(Integer))
        t.Columns.Add("Price", GetType(Double))
        t.Columns.Add("Day", GetType(Date))
        t.Columns.Add("Paid", GetType(Boolean))
        t.Columns.Add("Kind", GetType(String))
        t.Columns.Add("Grade", GetType(Integer))
        Dim names() As String = {"螺栓", "螺母", "垫圈", "Bolt M8", "Nut M8", "Washer", "轴承", "齿轮", "Spring", "链条", "Belt", "皮带轮"}
        Dim customers() As String = {"华东机械", "Acme", "北方重工"}
        For i As Integer = 0 To names.Length - 1
            ' Example for i = 3: "Bolt M8", customer customers(0), Qty (21 Mod 20) + 1 = 2, Price
            ' 0.5 + 3.75 = 4.25, Day 9 days after the start, Paid False, Kind "A", Grade 1. Qty
            ' stays in 1..20, and Kind and Grade cycle through the same codes listed in the Kind
            ' and Grade columns.
            t.Rows.Add(names(i), customers(i Mod 3), (i * 7) Mod 20 + 1, 0.5 + i * 1.25, #3/1/2024#.AddDays(i * 3), i Mod 2 = 0, "ABC".Chars(i Mod 3).ToString, i Mod 3 + 1)
        Next
        Return t
    End Function

    ' Fills the grid from the view, cell by display column name, after SetupFlex laid it out.
    Private Sub FillGrid()
        ' Resetting the count drops every old data row. When nothing matches the filter, only the
        ' header rows remain.
        mGrid.Rows.Count = mGrid.Rows.Fixed + mView.Count
        For i As Integer = 0 To mView.Count - 1
            For Each col As clsColumn In mFormat.Report.DispColumns
                ' Each display column's ColName must exist both as a grid column key and as a view
                ' column.
                mGrid.Rows(mGrid.Rows.Fixed + i)(col.ColName) = mView(i)(col.ColName)
            Next
        Next
        lblStatus.Text = mView.Count & " 行   过滤：" & mView.RowFilter & "   排序：" & mView.Sort
    End Sub

    Private Sub mFormat_ApplyFilter(ByVal sender As Object, ByVal e As EventArgs) Handles mFormat.ApplyFilter
        Try
            ' An expression the DataView rejects raises an error that is shown here. The grid is
            ' refilled either way.
            mView.RowFilter = mFormat.FilterString()
        Catch ex As Exception
            AlertError(ex)
        End Try
        FillGrid()
    End Sub

    Private Sub mFormat_ApplySort(ByVal sender As Object, ByVal e As EventArgs) Handles mFormat.ApplySort
        ' The new sort order takes effect only through the refill that follows.
        mView.Sort = mFormat.SortString()
        FillGrid()
    End Sub

    ' Moves to the next cell, row by row, whose text matches the find options.
    Private Sub mFormat_ApplyFind(ByVal sender As Object, ByVal e As EventArgs) Handles mFormat.ApplyFind
        Dim f As clsFindString = mFormat.FindString()
        Dim cmp As StringComparison = If(f.IsCaseSensitive, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
        Dim n As Integer = mGrid.Cols.Count, i As Integer = 0
        ' Cells are numbered row-major as (data row) * n + column. With n = 9 and the cursor on
        ' the third data row, column 4, the search starts at 2 * 9 + 4 + 1 = 23, the next cell.
        ' Math.Max covers Col = -1. Otherwise the search starts at 0, the first data cell.
        If f.FindFrom = Enum_FindFrom.CurRow AndAlso mGrid.Row >= mGrid.Rows.Fixed Then i = (mGrid.Row - mGrid.Rows.Fixed) * n + Math.Max(mGrid.Col, 0) + 1
        For i = i To (mGrid.Rows.Count - mGrid.Rows.Fixed) * n - 1
            ' Decodes the linear index: i = 23 with n = 9 gives data row 2, column 5.
            Dim r As Integer = mGrid.Rows.Fixed + i \ n, c As Integer = i Mod n
            Dim s As String = mGrid.GetDataDisplay(r, c)
            ' Hidden columns never match. Full match compares the whole displayed text, otherwise
            ' a substring is enough.
            If mGrid.Cols(c).Visible AndAlso If(f.IsFullMatch, String.Equals(s, f.FindString, cmp), s.IndexOf(f.FindString, cmp) >= 0) Then
                mGrid.Row = r
                mGrid.Col = c
                Exit Sub
            End If
        Next
        ' Reached when no cell after the start matches. The search does not wrap back to the top.
        Alert("找不到「" & f.FindString & "」。")
    End Sub

    ' The lookup column's value is picked from a short list.
    Private Sub mFormat_LookupColValue(ByVal sender As Object, ByVal e As LookColValueEventArgs) Handles mFormat.LookupColValue
        ' Using disposes both the dialog and the list when the pick is done.
        Using dlg As New Form, lst As New ListBox
            dlg.Text = "选择" & e.ColName
            dlg.ClientSize = New Size(200, 120)
            dlg.StartPosition = FormStartPosition.CenterParent
            lst.Dock = DockStyle.Fill
            lst.Items.AddRange(New Object() {"华东机械", "Acme", "北方重工"})
            lst.SelectedIndex = 0
            ' Setting DialogResult on a modal form closes it, so a double-click or Enter accepts
            ' the selection.
            AddHandler lst.DoubleClick, Sub() dlg.DialogResult = DialogResult.OK
            AddHandler lst.KeyDown, Sub(s, k) If k.KeyCode = Keys.Enter Then dlg.DialogResult = DialogResult.OK
            dlg.Controls.Add(lst)
            ' Closing the dialog any other way cancels, and e.Value is then left untouched.
            e.bCancel = dlg.ShowDialog(Me) <> DialogResult.OK
            ' SelectedIndex was set to 0, so an accepted dialog always has an item to return.
            If Not e.bCancel Then e.Value = lst.SelectedItem
        End Using
    End Sub

    ' A new name saves a new format; the current name updates the current one.
    Private Sub mFormat_SaveCurrentFormat(ByVal sender As Object, ByVal e As ApplyFormatEventArgs) Handles mFormat.SaveCurrentFormat
        mFormat.GetFlexColWidth(mGrid)
        ' CompareMethod.Text ignores case, so renaming "Report" to "report" keeps the FormatNo and
        ' updates the same format.
        If StrComp(mFormat.FormatName, e.FormatName, CompareMethod.Text) <> 0 Then mFormat.FormatNo = 0
        mFormat.FormatName = e.FormatName
        ' e.FormatNo is reported back only when Save succeeds.
        If mFormat.Save() Then e.FormatNo = mFormat.FormatNo
    End Sub

    Private Sub mFormat_ApplyFormat(ByVal sender As Object, ByVal e As ApplyFormatEventArgs) Handles mFormat.ApplyFormat
        Dim saved As New clsReportFormat
        ' If FillValue fails, the current format, view and grid stay as they were.
        If Not saved.FillValue(e.FormatNo) Then Exit Sub
        ' The saved settings are copied into the existing mFormat, and its number and name are
        ' then taken over separately.
        mFormat.Report.CopyFromOtherReport(saved.Report, Me)
        mFormat.FormatNo = saved.FormatNo
        mFormat.FormatName = saved.FormatName
        ' Filter and sort are rebuilt from the applied format before SetupFlex lays out the grid
        ' again and FillGrid refills it.
        mView.RowFilter = mFormat.FilterString()
        mView.Sort = mFormat.SortString()
        mFormat.SetupFlex(mGrid)
        FillGrid()
    End Sub

    ' The values of the insert symbols (see clsPageSetup.InitialInsertSymbols).
    Private Sub mFormat_TranslateSymbol(ByVal sender As Object, ByVal e As TranslateSymbolEventArgs) Handles mFormat.TranslateSymbol
        ' Symbols arrive without their brackets, e.g. "[#CD]" in the header yields "#CD" and
        ' becomes today in yyyy-MM-dd form. Any symbol not listed leaves e.Result unchanged.
        Select Case e.Symbol
            Case "#T" : e.Result = mFormat.Title
            Case "#CD" : e.Result = Today.ToString("yyyy-MM-dd")
            Case "#CM" : e.Result = Now.ToString("HH:mm")
            Case "#CN" : e.Result = "示例公司"
            Case "#R" : e.Result = Environment.UserName
        End Select
    End Sub

    Private Sub mTbm_ToolClick(ByVal sender As Object, ByVal e As ToolClickEventArgs) Handles mTbm.ToolClick
        Select Case e.Tool.Key
            Case "PageSetup"
                ' When DoPageSetup returns False, the grid is left untouched.
                If mFormat.DoPageSetup() Then
                    mFormat.SetupFlex(mGrid)
                    FillGrid()
                End If
            Case "Preview" : mFormat.DoPrint(mGrid, True)
            Case "Print" : mFormat.DoPrint(mGrid, False)
            Case "PrintChoose" : mFormat.DoPrint(mGrid, False, True)
            Case "Properties"
                ' One popup is created and reused. AddOwnForm is therefore called only once.
                If mProps Is Nothing Then
                    mProps = New clsPopupPropertyGrid
                    mProps.AddOwnForm(Me)
                End If
                ' The popup opens on the grid's properties.
                mProps.RefreshProp(mGrid.Name)
                mProps.ShowPopup()
        End Select
    End Sub

    ' The property popup lists the grid and the form with a few of their properties.
    Private Function PropTarget(ByVal ObjectName As String) As Control
        ' Any other name, including the form's own Name listed by FillcmbObject, selects the form.
        If ObjectName = mGrid.Name Then Return mGrid
        Return Me
    End Function

    Private Function PropNames(ByVal ctl As Control) As String()
        ' These names are read and set through CallByName at run time, so each must be a public
        ' property of that control.
        If ctl Is mGrid Then Return New String() {"Name", "Row", "ExtendLastCol", "BackColor"}
        Return New String() {"Text", "Height", "TopMost", "Location", "BackColor"}
    End Function

    Private Sub mProps_FillcmbObject(ByVal sender As Object, ByVal e As FillcmbObjectEventArgs) Handles mProps.FillcmbObject
        e.cmb.Items.Clear()
        ' These two entries are the only names PropTarget tells apart.
        e.cmb.Items.Add(mGrid.Name)
        e.cmb.Items.Add(Name)
    End Sub

    Private Sub mProps_FillPropertyGrid(ByVal sender As Object, ByVal e As FillPropertyGridEventArgs) Handles mProps.FillPropertyGrid
        Dim ctl As Control = PropTarget(e.ObjectName)
        Dim names() As String = PropNames(ctl)
        With e.PropGrid
            .Rows.Count = .Rows.Fixed + names.Length
            For i As Integer = 0 To names.Length - 1
                Dim v As Object = CallByName(ctl, names(i), CallType.Get)
                ' UserData keeps each row's property name together with the value read here.
                .Rows(.Rows.Fixed + i).UserData = New clsProperty(names(i), v)
                .Item(.Rows.Fixed + i, 0) = names(i)
                If TypeOf v Is Point Then
                    ' A Point such as Location (100, 50) shows as "100, 50". v.X is resolved by
                    ' late binding.
                    .Item(.Rows.Fixed + i, 1) = v.X & ", " & v.Y
                Else
                    .Item(.Rows.Fixed + i, 1) = v.ToString
                End If
            Next
        End With
    End Sub

    Private Sub mProps_AfterEditPropValue(ByVal sender As Object, ByVal e As EditPropValueEventArgs) Handles mProps.AfterEditPropValue
        ' The edited value is written straight to the named property of the grid or the form.
        CallByName(PropTarget(e.ObjectName), e.PropName, CallType.Let, e.Value)
    End Sub
End Class
