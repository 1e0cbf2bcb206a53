' The filter, sort, find and format-list panels as a host's user works them: docked into a host
' form's menus, opened from the menu, used through their buttons and the grid's keys and drop-downs.
Public Class PanelTests

    ' A host form with the menus DockToForm looks for, built as stubs/Infragistics/Toolbars.vb shows.
    Private Shared Function NewHost(ByVal rf As clsReportFormat) As Form
        Dim frm As New Form
        ' The manager docked in the form is what Tool later finds again through
        ' UltraToolbarsManager.FromForm.
        Dim tbm As New UltraToolbarsManager()
        tbm.DockWithinContainer = frm
        ' The keys MainFile and MainView are the Menu arguments that Tool and Open take, so they
        ' must match what the tests pass.
        Dim file As New PopupMenuTool("MainFile"), view As New PopupMenuTool("MainView")
        tbm.Toolbars.Add("MainMenu").Tools.Add(file)
        tbm.Toolbars("MainMenu").Tools.Add(view)
        ' DockToForm fills these container tools with panels: FormatList under MainFile, and
        ' Filter, Find and Sort under MainView, as the docking test checks tool by tool.
        file.Tools.Add(New PopupControlContainerTool("FormatList"))
        For Each s As String In New String() {"Filter", "Find", "Sort"}
            view.Tools.Add(New PopupControlContainerTool(s))
        Next
        frm.Show()
        rf.DockToForm(frm)
        Return frm
    End Function

    Private Shared Function Tool(ByVal frm As Form, ByVal Menu As String, ByVal Key As String) As PopupControlContainerTool
        ' Walks from the MainMenu toolbar to the popup menu keyed Menu and then to its tool keyed
        ' Key; the cast fails if Menu names a tool that is not a popup menu.
        Return CType(UltraToolbarsManager.FromForm(frm).Toolbars("MainMenu").Tools(Menu), PopupMenuTool).Tools(Key)
    End Function

    ' Clicks the menu item and gives back the panel it shows.
    Private Shared Function Open(ByVal frm As Form, ByVal Menu As String, ByVal Key As String) As Control
        ' The click goes through the form's MainMenuStrip, so the panel is shown by the menu item
        ' rather than by the test setting Visible.
        CType(frm.MainMenuStrip.Items(Menu), ToolStripMenuItem).DropDownItems(Key).PerformClick()
        ' Lets the form process what the click queued before the panel's Visible is checked.
        Application.DoEvents()
        Assert.True(Tool(frm, Menu, Key).Control.Visible)
        Return Tool(frm, Menu, Key).Control
    End Function

    Private Shared Sub Click(ByVal Panel As Control, ByVal Name As String)
        ' Panels are searched by control Name; an unknown name gives Nothing here and PerformClick
        ' then throws.
        CType(Panel.Controls(Name), Button).PerformClick()
    End Sub

    ' Hands a control a key or mouse event the way the window system does.
    Private Shared Sub Send(ByVal c As Control, ByVal Handler As String, ByVal e As EventArgs)
        ' Finds a non-public instance method named Handler whose single parameter is exactly e's
        ' runtime type, so a KeyEventArgs reaches OnKeyDown(KeyEventArgs); if there is no such
        ' method, GetMethod gives Nothing and the call throws.
        c.GetType.GetMethod(Handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, New Type() {e.GetType}, Nothing).Invoke(c, New Object() {e})
    End Sub

    ' Goes to the cell and presses a key there: Enter starts editing, Space toggles a check.
    Private Shared Sub Press(ByVal vs As PSFlexGrid, ByVal Row As Integer, ByVal Col As Integer, Optional ByVal Space As Boolean = False)
        ' The current cell is set first, so the key acts on Row and Col.
        vs.Row = Row
        vs.Col = Col
        ' Space is a character and goes through OnKeyPress; Enter goes through OnKeyDown, as the
        ' window system sends them.
        If Space Then Send(vs, "OnKeyPress", New KeyPressEventArgs(" "c)) Else Send(vs, "OnKeyDown", New KeyEventArgs(Keys.Enter))
    End Sub

    Private Shared Function Editor(ByVal vs As PSFlexGrid) As TextBox
        ' The in-cell editor is the grid's visible TextBox child; Nothing means no edit is open,
        ' which the lookup test relies on.
        Return vs.Controls.OfType(Of TextBox).FirstOrDefault(Function(t) t.Visible)
    End Function

    ' Types Text into the cell and presses Enter.
    Private Shared Sub TypeIn(ByVal vs As PSFlexGrid, ByVal Row As Integer, ByVal Col As Integer, ByVal Text As String)
        Press(vs, Row, Col)
        Editor(vs).Text = Text
        ' Enter is sent to the editor itself, not to the grid, to commit the typed text.
        Send(Editor(vs), "OnKeyDown", New KeyEventArgs(Keys.Enter))
    End Sub

    ' Clicks the cell's button, types the start of an item in the drop-down and takes it (Right).
    Private Shared Sub Pick(ByVal vs As PSFlexGrid, ByVal Row As Integer, ByVal Col As Integer, ByVal Item As String)
        Press(vs, Row, Col)
        Dim rc As Rectangle = vs.GetCellRect(Row, Col, False)
        ' A mouse-down 3 pixels inside the cell's right edge and 3 below its top lands on the
        ' cell's drop-down button.
        Send(vs, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, rc.Right - 3, rc.Top + 3, 0))
        ' Takes the most recently opened MultiColumnDropDown form, in case earlier ones are still
        ' open, and its first child as the list.
        Dim list As Control = Application.OpenForms.OfType(Of Form).Last(Function(f) f.GetType.Name = "MultiColumnDropDown").Controls(0)
        For Each ch As Char In Item
            ' Each character is a separate key press, so the list searches on the growing prefix.
            Send(list, "OnKeyPress", New KeyPressEventArgs(ch))
        Next
        Send(list, "OnKeyDown", New KeyEventArgs(Keys.Right))
    End Sub

    <Fact>
    Public Sub FilterPanelConditionsReachFilterStringOnApply()
        Dim rf As clsReportFormat = FormatStoreTests.NewFormat("T", "F")
        Dim applied As Integer
        ' Counts ApplyFilter raises; the total of 3 at the end shows that the Apply which failed
        ' on an empty column raised none.
        AddHandler rf.ApplyFilter, Sub(s, e) applied += 1
        Using frm As Form = NewHost(rf), w As New MessageBoxWatcher
            Dim p As Control = Open(frm, "MainView", "Filter")
            Dim vs As PSFlexGrid = p.Controls("vs")
            Click(p, "btnAddRow")
            Click(p, "btnAddRow")
            Click(p, "btnApply")
            ' Two empty rows, yet only row 1 is reported, so the check stops at the first empty
            ' column name.
            Assert.Equal("第1行的列名为空。", w.Texts.Single)
            Pick(vs, 1, 1, "数量")
            Pick(vs, 1, 2, "大于")
            ' Column 0 is the row number, 1 the column caption, 2 the comparer, 3 the value and 4
            ' the join with the next row.
            TypeIn(vs, 1, 3, "5")
            ' The letter x is not taken in the integer column, so the 5 typed before stays, as the
            ' check below shows.
            TypeIn(vs, 1, 3, "x")
            Pick(vs, 1, 4, "或者")
            Pick(vs, 2, 1, "完成")
            ' Row 2 gets no comparer and no join picked; the filter string shows it as Done = 1.
            Pick(vs, 2, 3, "是")
            ' The value reads back as the integer 5 rather than the text "5", so the cell holds
            ' the column's type.
            Assert.Equal(New Object() {1, "数量", "大于", 5, "或者"}, Enumerable.Range(0, 5).Select(Function(c) vs(1, c)).ToArray)
            ' A row inserted above row 2: picking a date column puts today in its value.
            vs.Row = 2
            ' Inserting at row 2 pushes the Done condition down to row 3.
            Click(p, "btnInsertRow")
            Pick(vs, 2, 1, "日期")
            Assert.Equal(Format(Today, "yyyy-MM-dd"), vs(2, 3))
            TypeIn(vs, 2, 3, "2024-03-01")
            Click(p, "btnApply")
            ' Equality on a date becomes a one-day range, with 2024-03-01 running to before
            ' 2024-03-02; rows 2 and 3, with no join picked, are joined by And and bracketed
            ' together after row 1's Or.
            Assert.Equal(" ( Qty > 5 Or ((Day >= '2024-03-01' And Day < '2024-03-02') And Done = 1)  ) ", rf.FilterString())
            vs.Row = 2
            ' vs.Row is set again because the insert and edits moved the current row; removing row
            ' 2 drops the date range and leaves Done = 1 still bracketed after the Or.
            Click(p, "btnRemoveRow")
            Click(p, "btnApply")
            Assert.Equal(" ( Qty > 5 Or (Done = 1)  ) ", rf.FilterString())
            Click(p, "btnRemoveAll")
            Click(p, "btnApply")
            Assert.Equal("", rf.FilterString())
            Assert.Equal(3, applied)
        End Using
    End Sub

    <Fact>
    Public Sub LookupColumnTakesTheHostsValue()
        Dim cols As clsColumns = ReportTests.SampleColumns()
        ' Cust is added with the trailing True, and pressing on its value cell raises
        ' LookupColValue instead of opening an editor.
        cols.Add("Cust", "客户", 60, , , , , True)
        Dim rf As New clsReportFormat
        rf.InitialColumns(cols, False)
        ' The handler reads answer and cancel when it runs, so changing them later changes what
        ' the host gives back.
        Dim asked As String = "", answer As String = "客户甲", cancel As Boolean
        AddHandler rf.LookupColValue, Sub(s, e)
                                          asked = e.ColName
                                          e.Value = answer
                                          e.bCancel = cancel
                                      End Sub
        Using frm As Form = NewHost(rf)
            Dim p As Control = Open(frm, "MainView", "Filter")
            Dim vs As PSFlexGrid = p.Controls("vs")
            Click(p, "btnAddRow")
            Pick(vs, 1, 1, "客户")
            Press(vs, 1, 3)
            ' The event carries the field name Cust, not the caption picked in the grid.
            Assert.Equal("Cust", asked)
            Assert.Equal("客户甲", vs(1, 3))
            Assert.Null(Editor(vs))
            ' The host cancels: the value stays.
            cancel = True
            answer = "客户乙"
            Press(vs, 1, 3)
            Assert.Equal("客户甲", vs(1, 3))
            Click(p, "btnApply")
            ' The looked-up text is quoted in the filter string.
            Assert.Equal(" ( Cust = '客户甲' ) ", rf.FilterString())
        End Using
    End Sub

    <Fact>
    Public Sub SortPanelItemsReachSortStringOnApply()
        Dim rf As clsReportFormat = FormatStoreTests.NewFormat("T", "F")
        Using frm As Form = NewHost(rf), w As New MessageBoxWatcher
            Dim p As Control = Open(frm, "MainView", "Sort")
            Dim vs As PSFlexGrid = p.Controls("vs")
            Click(p, "btnAddRow")
            Click(p, "btnAddRow")
            Pick(vs, 1, 1, "数量")
            Pick(vs, 2, 1, "日期")
            Press(vs, 1, 3, True)
            ' Columns 2 and 3 of a sort row are exclusive checks: checking column 3 clears column
            ' 2, and the reverse at the check further down.
            Assert.Equal(C1.Win.C1FlexGrid.CheckEnum.Unchecked, vs.GetCellCheck(1, 2))
            vs.Row = 2
            Click(p, "btnInsertRow")
            Click(p, "btnApply")
            Assert.Equal("第2行的列名为空。", w.Texts.Single)
            ' vs.Row is still 2 after the insert, so the empty inserted row is the one removed.
            Click(p, "btnRemoveRow")
            Click(p, "btnApply")
            ' Qty has column 3 checked and prints DESC; Day keeps the default check and prints
            ' with no suffix.
            Assert.Equal("Qty DESC, Day", rf.SortString())
            Press(vs, 1, 2, True)
            Assert.Equal(C1.Win.C1FlexGrid.CheckEnum.Unchecked, vs.GetCellCheck(1, 3))
            Click(p, "btnApply")
            Assert.Equal("Qty, Day", rf.SortString())
            Click(p, "btnRemoveAll")
            Click(p, "btnApply")
            Assert.Equal("", rf.SortString())
        End Using
    End Sub

    <Fact>
    Public Sub FindPanelOptionsReachFindStringOnEnterOrFind()
        Dim rf As clsReportFormat = FormatStoreTests.NewFormat("T", "F")
        Dim found As New List(Of String)
        ' Each raise records the text, FindFrom, and the two flags run together, so "Abc0TrueTrue"
        ' means from-first-row 0 with both flags on.
        AddHandler rf.ApplyFind, Sub(s, e) found.Add(rf.FindString.FindString & rf.FindString.FindFrom & rf.FindString.IsCaseSensitive & rf.FindString.IsFullMatch)
        Using frm As Form = NewHost(rf)
            Dim p As Control = Open(frm, "MainView", "Find")
            p.Controls("txtFindString").Text = "Abc"
            CType(p.Controls("optFromFirstRow"), RadioButton).PerformClick()
            ' OnClick toggles each unchecked box on, so both flags become True.
            Send(p.Controls("chkIsCaseSensitive"), "OnClick", EventArgs.Empty)
            Send(p.Controls("chkIsFullMatch"), "OnClick", EventArgs.Empty)
            ' Enter in the text box raises ApplyFind with the options set so far.
            Send(p.Controls("txtFindString"), "OnKeyDown", New KeyEventArgs(Keys.Enter))
            CType(p.Controls("optFromCurRow"), RadioButton).PerformClick()
            ' A second toggle turns full match back off, which the second entry shows as False.
            Send(p.Controls("chkIsFullMatch"), "OnClick", EventArgs.Empty)
            Click(p, "btnFind")
        End Using
        ' Exactly two entries, so neither the option buttons nor the check boxes raised ApplyFind
        ' by themselves.
        Assert.Equal(New String() {"Abc0TrueTrue", "Abc1TrueFalse"}, found)
    End Sub

    <Fact>
    Public Sub FormatListListsRenamesDeletesAppliesAndSaves()
        ' A fresh title keeps formats saved by other runs out of both the list and the names
        ' query.
        Dim title As String = "T" & Guid.NewGuid.ToString("N")
        For Each s As String In New String() {"甲", "乙"}
            Assert.True(FormatStoreTests.NewFormat(title, s).Save())
        Next
        Dim rf As clsReportFormat = FormatStoreTests.NewFormat(title, "")
        Dim events As New List(Of String)
        AddHandler rf.ApplyFormat, Sub(s, e) events.Add(e.FormatNo & e.FormatName)
        ' The host saves under the name the panel passes and hands the new FormatNo back through
        ' e, which the panel then stores in the new row's UserData.
        AddHandler rf.SaveCurrentFormat, Sub(s, e)
                                             rf.FormatName = e.FormatName
                                             Assert.True(rf.Save())
                                             e.FormatNo = rf.FormatNo
                                         End Sub
        ' Reads the names straight from pbReportFormat, so the checks below see the database and
        ' not just the grid.
        Dim names As Func(Of String) = Function() String.Join(",", ComFun.GetDataSet("Select FormatName From pbReportFormat Where Title = '" & title & "' Order By FormatName").Tables(0).Rows.Cast(Of DataRow).Select(Function(r) r(0)))
        Using frm As Form = NewHost(rf), w As New MessageBoxWatcher
            Dim p As Control = Open(frm, "MainFile", "FormatList")
            Dim vs As PSFlexGrid = p.Controls("vs")
            Dim txt As Control = p.Controls("txtFormatName")
            ' The list is ordered by name, the same order the names query gives.
            Assert.Equal(New Object() {"乙", "甲"}, New Object() {vs(1, 1), vs(2, 1)})
            vs.Row = 2
            ' Selecting a row copies its name into the text box that Modify and SaveCurrent read.
            Assert.Equal("甲", txt.Text)
            txt.Text = " "
            Click(p, "btnModify")
            ' A name of only spaces counts as empty and is refused with a single message, leaving
            ' the database unchanged.
            Assert.Equal("格式名称不能为空。", w.Texts.Single)
            txt.Text = "丙"
            Click(p, "btnModify")
            Assert.Equal("丙", vs(2, 1))
            Assert.Equal("丙,乙", names())
            Click(p, "btnApply")
            ' ApplyFormat carries the row's UserData, its FormatNo, together with the new name.
            Assert.Equal(vs.Rows(2).UserData & "丙", events.Single)
            txt.Text = "丁"
            Click(p, "btnSaveCurrent")
            Assert.Equal(3, vs.Rows.Count - vs.Rows.Fixed)
            ' The saved format becomes the current row, so the Delete below removes it and not the
            ' renamed one.
            Assert.Equal(rf.FormatNo, vs.Rows(vs.Row).UserData)
            Assert.Equal("丁", vs(vs.Row, 1))
            Click(p, "btnDelete")
            Assert.Equal("丙,乙", names())
            Assert.Equal(2, vs.Rows.Count - vs.Rows.Fixed)
        End Using
    End Sub

    <Fact>
    Public Sub DockToFormPutsEachPanelIntoItsToolAndUnDockTakesThemOff()
        Dim rf As clsReportFormat = FormatStoreTests.NewFormat("T", "F")
        Dim applied As Integer
        AddHandler rf.ApplyFilter, Sub(s, e) applied += 1
        Using frm As Form = NewHost(rf), other As New Form
            Dim panels As Control() = {Tool(frm, "MainView", "Filter").Control, Tool(frm, "MainView", "Find").Control, Tool(frm, "MainView", "Sort").Control, Tool(frm, "MainFile", "FormatList").Control}
            Assert.Equal(New Type() {GetType(ReportFilter), GetType(ReportFind), GetType(ReportSort), GetType(ReportFormatList)}, panels.Select(Function(c) c.GetType))
            ' Each panel's parent is the host form itself, not the toolbar.
            Assert.All(panels, Sub(c) Assert.Same(frm, c.Parent))
            rf.UnDockToForm(frm)
            ' UnDockToForm detaches every one of the four panels.
            Assert.All(panels, Sub(c) Assert.Null(c.Parent))
            Dim filter As Control = panels(0)
            ' The panel no longer reaches the report.
            other.Controls.Add(filter)
            other.Show()
            filter.Show()
            Click(filter, "btnApply")
            ' The Apply click after undocking raises no ApplyFilter.
            Assert.Equal(0, applied)
        End Using
    End Sub

    <Fact>
    Public Sub CopyFromOtherReportKeepsSharedColumnsAndRefreshesDockedPanels()
        Dim rf As clsReportFormat = FormatStoreTests.NewFormat("T", "F")
        Dim cols As New clsColumns
        cols.Add("Qty", "数量", 50, , Enum_ColDataType.CDT_Integer, Enum_ColApplyFor.CAF_ALL)
        ' The Other column is not among the target format's columns.
        cols.Add("Other", "其他", 50, , , Enum_ColApplyFor.CAF_ALL)
        Dim other As New clsReport
        other.InitialColumns(cols, False)
        ReportTests.AddCondition(other, ReportTests.Condition("Other", Enum_Comparer.EC_Equal, "x"))
        ' Of the two conditions, only the one on Qty, a column both reports share, survives the
        ' copy.
        ReportTests.AddCondition(other, ReportTests.Condition("Qty", Enum_Comparer.EC_Great, 5))
        Dim item As New clsSortItem With {.ColName = "Qty", .SortType = Enum_SortType.EST_Desc, .EntryNo = 1}
        other.SortItems.Add(item)
        other.FindString.FindString = "abc"
        other.FindString.IsCaseSensitive = True
        other.FindString.IsFullMatch = True
        other.PageSetup.PageFooter = "页脚"
        Using frm As Form = NewHost(rf)
            ' Passing the host form is what lets the copy refresh the panels docked in it, checked
            ' below.
            rf.Report.CopyFromOtherReport(other, frm)
            Assert.Equal(" ( Qty > 5 ) ", rf.FilterString())
            Assert.Equal("Qty DESC", rf.SortString())
            Assert.Equal("abc", rf.FindString.FindString)
            Assert.Equal("页脚", rf.Report.PageSetup.PageFooter)
            Dim vs As PSFlexGrid = Tool(frm, "MainView", "Filter").Control.Controls("vs")
            ' The row count 2 is the fixed row plus the single condition that was kept.
            Assert.Equal(New Object() {2, "数量", 5}, New Object() {vs.Rows.Count, vs(1, 1), vs(1, 3)})
            Assert.Equal("数量", CType(Tool(frm, "MainView", "Sort").Control.Controls("vs"), PSFlexGrid)(1, 1))
            Assert.Equal("abc", Tool(frm, "MainView", "Find").Control.Controls("txtFindString").Text)
            ' Both find flags reach the panel, neither overwritten while the other is shown.
            Assert.True(rf.FindString.IsCaseSensitive And rf.FindString.IsFullMatch)
            Assert.True(CType(Tool(frm, "MainView", "Find").Control.Controls("chkIsFullMatch"), CheckBox).Checked)
        End Using
    End Sub
End Class
