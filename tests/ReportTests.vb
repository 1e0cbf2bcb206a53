' Tests of the report's own rules: columns, filter and sort expressions, entry numbering and the
' XML form of a whole report.
Public Class ReportTests

    ' The host's column list: one column of each kind the filter knows.
    Friend Shared Function SampleColumns() As clsColumns
        ' With the default use, a column is filtered and displayed but not sorted: CAF_ALL adds
        ' Qty and Day to the sort columns, and Memo's CAF_Display keeps it out of the filter
        ' columns, which gives the 6, 2 and 7 counts checked below.
        Dim cols As New clsColumns
        cols.Add("Name", "名称", 80)
        cols.Add("Qty", "数量", 50, , Enum_ColDataType.CDT_Integer, Enum_ColApplyFor.CAF_ALL)
        cols.Add("Price", "单价", 60, , Enum_ColDataType.CDT_Float)
        cols.Add("Day", "日期", 70, , Enum_ColDataType.CDT_Date, Enum_ColApplyFor.CAF_ALL)
        cols.Add("Done", "完成", 40, , Enum_ColDataType.CDT_Boolean)
        ' The list text has the shape ComboxString produces: a heading, then one "|#value;caption"
        ' part per choice, here the values A and B.
        cols.Add("Kind", "类别", 60, , Enum_ColDataType.CDT_List, , , , "类别|#A;A|#B;B")
        cols.Add("Memo", "备注", 60, , , Enum_ColApplyFor.CAF_Display)
        Return cols
    End Function

    ''' <summary>
    ''' OrAnd defaults to And and joins this condition to the next one. In "Qty &gt; 5 Or (...)" the
    ''' Or comes from the Qty condition.
    ''' </summary>
    Friend Shared Function Condition(ByVal ColName As String, ByVal Comparer As Enum_Comparer, ByVal Value As Object, Optional ByVal OrAnd As Enum_OrAnd = Enum_OrAnd.OA_And) As clsCondition
        Dim c As New clsCondition
        c.ColName = ColName
        c.Comparer = Comparer
        c.Value = Value
        c.OrAnd = OrAnd
        Return c
    End Function

    Friend Shared Sub AddCondition(ByVal r As clsReport, ByVal c As clsCondition)
        ' Entries are numbered from 1 in the order they are added, which is the number ItemByEntry
        ' looks up.
        c.EntryNo = r.FilterConditions.Count + 1
        r.FilterConditions.Add(c)
    End Sub

    ''' <summary>
    ''' Each row has a different Qty (3, 9, 7, 1), so a match list can name rows by Qty. The 10:30
    ''' time tests day ranges, "it's" tests quoting, and the Nothing Name and the "" Kind test empty
    ''' values.
    ''' </summary>
    Private Shared Function SampleTable() As DataTable
        Dim t As New DataTable
        t.Columns.Add("Name", GetType(String))
        t.Columns.Add("Qty", GetType(Integer))
        t.Columns.Add("Price", GetType(Double))
        t.Columns.Add("Day", GetType(Date))
        t.Columns.Add("Done", GetType(Boolean))
        t.Columns.Add("Kind", GetType(String))
        t.Rows.Add("abc", 3, 1.5, #3/1/2024 10:30:00 AM#, True, "A")
        t.Rows.Add("xab", 9, 2.5, #3/2/2024#, False, "B")
        t.Rows.Add("it's", 7, 0.0, #3/1/2024#, False, "A")
        t.Rows.Add(Nothing, 1, 4.0, #2/28/2024#, True, "")
        Return t
    End Function

    Private Shared Function Matches(ByVal r As clsReport) As String
        ' The filter is run as a real DataView RowFilter, so a malformed FilterString throws here
        ' instead of only failing a string compare.
        Dim v As New DataView(SampleTable())
        v.RowFilter = r.FilterString()
        v.Sort = "Qty"
        Dim s As String = ""
        For Each row As DataRowView In v
            ' The result is the Qty values of the matching rows, in ascending order and separated
            ' by spaces; it is "" when no row matches.
            s &= row("Qty") & " "
        Next
        Return Trim(s)
    End Function

    <Fact>
    Public Sub InitialColumnsSplitsColumnsByUseAndKeepsSavedSettings()
        Dim r As New clsReport
        r.InitialColumns(SampleColumns(), False)
        Assert.Equal(6, r.FilterColumns.Count)
        Assert.Equal(2, r.SortColumns.Count)
        Assert.Equal(7, r.DispColumns.Count)
        ' ComboxString gives a heading, then "|#name;caption" for each sort column in order.
        Assert.Equal("列名|#Qty;数量|#Day;日期", r.SortColumns.ComboxString(False))

        ' The user widened "Qty", coloured it and moved it to the front.
        Dim qty As clsColumn = r.DispColumns.ItemByName("Qty")
        qty.Width = 99
        qty.BackColor = Color.Yellow
        r.DispColumns.ItemByName("Name").EntryNo = 2
        qty.EntryNo = 1
        AddCondition(r, Condition("Memo", Enum_Comparer.EC_Equal, "x"))
        AddCondition(r, Condition("Qty", Enum_Comparer.EC_Equal, 1))

        ' Passing True merges the saved settings into the fresh columns. Width, colour and order
        ' survive, and the surviving Qty condition is renumbered from entry 2 to entry 1.
        r.InitialColumns(SampleColumns(), True)
        qty = r.DispColumns.ItemByName("Qty")
        Assert.Equal(99, qty.Width)
        Assert.Equal(Color.Yellow.ToArgb, qty.BackColor.ToArgb)
        Assert.Equal(1, qty.EntryNo)
        Assert.Equal(2, r.DispColumns.ItemByName("Name").EntryNo)
        ' A condition on a column that is no filter column is dropped.
        Assert.Equal(1, r.FilterConditions.Count)
        Assert.Equal("Qty", CType(r.FilterConditions.ItemByEntry(1), clsCondition).ColName)

        ' Two saved columns no longer offered: the columns after them keep their saved order.
        Dim fewer As New clsColumns
        For Each col As clsColumn In SampleColumns()
            If col.ColName <> "Price" And col.ColName <> "Day" Then fewer.Add(col)
        Next
        ' Saved order was Qty 1, Name 2, Price 3, Day 4, Done 5. Without Price and Day, the
        ' numbering closes up with no gap, so Done becomes 3.
        r.InitialColumns(fewer, True)
        Assert.Equal(3, r.DispColumns.ItemByName("Done").EntryNo)
    End Sub

    <Fact>
    Public Sub FilterStringJoinsAndOrGroups()
        Dim r As New clsReport
        r.InitialColumns(SampleColumns(), False)
        ' A condition on a column that is no filter column is left out.
        AddCondition(r, Condition("Memo", Enum_Comparer.EC_Equal, "x"))
        AddCondition(r, Condition("Name", Enum_Comparer.EC_Include, "ab"))
        AddCondition(r, Condition("Qty", Enum_Comparer.EC_Great, 5, Enum_OrAnd.OA_Or))
        AddCondition(r, Condition("Day", Enum_Comparer.EC_Equal, #3/1/2024#))
        AddCondition(r, Condition("Done", Enum_Comparer.EC_Equal, True))
        ' Trace of this filter: And binds tighter than Or. Row 3 matches through the Day/Done
        ' group, because 10:30 on 1 March lies in the half-open day range and Done = 1. Row 9
        ' matches through "xab" and 9 > 5. Row 7 fails because Done is False. Row 1 fails because
        ' it is dated 28 Feb and its Name is null.
        Assert.Equal(" ( Name Like '%ab%' And Qty > 5 Or ((Day >= '2024-03-01' And Day < '2024-03-02') And Done = 1)  ) ", r.FilterString())
        Assert.Equal("3 9", Matches(r))

        ' An empty test on text keeps its Or inside its brackets when And follows.
        r = New clsReport
        r.InitialColumns(SampleColumns(), False)
        AddCondition(r, Condition("Name", Enum_Comparer.EC_Empty, Nothing))
        AddCondition(r, Condition("Done", Enum_Comparer.EC_False, Nothing))
        ' Only the Qty 1 row has an empty Name, and its Done is True, so no row may match. An Or
        ' leaking out of the empty test would let that row through.
        Assert.Equal("", Matches(r))
    End Sub

    <Fact>
    Public Sub FilterStringWritesEachComparerForItsColumnType()
        ' Each row holds a column, a comparer, a value and the expected Qty list. Some results pin
        ' down meanings. Day NotEqual 1 March drops both 1 March rows whatever their time. Like
        ' "ab" keeps only "abc", a prefix match. NotInclude keeps only "it's", because the null
        ' Name matches neither side. Equal "" catches the null Name.
        Dim cases As Object(,) = { _
            {"Qty", Enum_Comparer.EC_NotEqual, 3, "1 7 9"}, _
            {"Qty", Enum_Comparer.EC_GreatEqual, 7, "7 9"}, _
            {"Qty", Enum_Comparer.EC_Less, 7, "1 3"}, _
            {"Qty", Enum_Comparer.EC_LessEqual, 7, "1 3 7"}, _
            {"Price", Enum_Comparer.EC_Great, 1.5, "1 9"}, _
            {"Day", Enum_Comparer.EC_Great, #3/1/2024#, "9"}, _
            {"Day", Enum_Comparer.EC_LessEqual, #3/1/2024#, "1 3 7"}, _
            {"Day", Enum_Comparer.EC_NotEqual, #3/1/2024#, "1 9"}, _
            {"Name", Enum_Comparer.EC_Equal, "it's", "7"}, _
            {"Name", Enum_Comparer.EC_NotInclude, "ab", "7"}, _
            {"Name", Enum_Comparer.EC_Like, "ab", "3"}, _
            {"Name", Enum_Comparer.EC_NotLike, "ab", "7 9"}, _
            {"Name", Enum_Comparer.EC_Empty, Nothing, "1"}, _
            {"Kind", Enum_Comparer.EC_NotEmpty, Nothing, "3 7 9"}, _
            {"Name", Enum_Comparer.EC_Equal, "", "1"}, _
            {"Kind", Enum_Comparer.EC_Equal, "A", "3 7"}, _
            {"Done", Enum_Comparer.EC_False, Nothing, "7 9"}, _
            {"Done", Enum_Comparer.EC_True, Nothing, "1 3"}}
        For i As Integer = 0 To cases.GetUpperBound(0)
            ' A fresh report for each case keeps conditions from piling up across cases.
            Dim r As New clsReport
            r.InitialColumns(SampleColumns(), False)
            AddCondition(r, Condition(cases(i, 0), cases(i, 1), cases(i, 2)))
            ' On failure, the message shows the case index, the generated filter and what it
            ' actually matched.
            Assert.True(cases(i, 3) = Matches(r), "case " & i & ": " & r.FilterString() & " gave " & Matches(r))
        Next
    End Sub

    <Fact>
    Public Sub SortStringListsItemsInOrder()
        Dim r As New clsReport
        ' With no sort items the result is "", which leaves a DataView unsorted.
        Assert.Equal("", r.SortString())
        For Each s As String In New String() {"Qty", "Day"}
            Dim item As New clsSortItem
            item.ColName = s
            item.EntryNo = r.SortItems.Count + 1
            r.SortItems.Add(item)
        Next
        CType(r.SortItems.ItemByEntry(2), clsSortItem).SortType = Enum_SortType.EST_Desc
        ' Items are joined in entry order with ", ". Only descending items get a suffix, so
        ' ascending Qty stays bare.
        Assert.Equal("Qty, Day DESC", r.SortString())
    End Sub

    <Fact>
    Public Sub EntriesStayNumberedAfterInsertAndRemove()
        Dim conds As New clsConditions
        For Each s As String In New String() {"a", "b", "c"}
            Dim c As New clsCondition
            c.ColName = s
            c.EntryNo = conds.Count + 1
            conds.InsertEntry(c)
        Next
        Dim x As New clsCondition
        x.ColName = "x"
        x.EntryNo = 2
        ' Inserting at entry 2 pushes b and c up to 3 and 4, so the order becomes a, x, b, c.
        conds.InsertEntry(x)
        Dim names As String = ""
        For i As Integer = 1 To conds.Count
            names &= CType(conds.ItemByEntry(i), clsCondition).ColName
        Next
        Assert.Equal("axbc", names)
        ' Removing entry 1 renumbers the rest to x 1, b 2, c 3, so entry 4 no longer exists and
        ' gives Nothing.
        conds.RemoveByEntry(1)
        Assert.Equal("x", CType(conds.ItemByEntry(1), clsCondition).ColName)
        Assert.Equal("c", CType(conds.ItemByEntry(3), clsCondition).ColName)
        Assert.Null(conds.ItemByEntry(4))
    End Sub

    <Fact>
    Public Sub WholeReportRoundTripsThroughXml()
        Dim r As New clsReport
        r.InitialColumns(SampleColumns(), False)
        AddCondition(r, Condition("Day", Enum_Comparer.EC_GreatEqual, #3/1/2024#, Enum_OrAnd.OA_Or))
        AddCondition(r, Condition("Kind", Enum_Comparer.EC_Equal, "B"))
        Dim item As New clsSortItem
        item.ColName = "Qty"
        item.SortType = Enum_SortType.EST_Desc
        item.EntryNo = 1
        r.SortItems.Add(item)
        r.FindString.FindString = "abc"
        r.FindString.IsFullMatch = True
        r.DispColumns.ItemByName("Qty").ForeColor = Color.Red
        r.DispColumns.ItemByName("Qty").ColAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
        r.FlexFormat.FixedRows = 2
        r.FlexFormat.BodyFont = New Font("宋体", 12, FontStyle.Bold)
        r.PageSetup.PageFooter = "第[@@PageNo@@]页"
        r.PageSetup.PageSettings.Margins.Left = 55
        r.PageSetup.PageSettings.Landscape = True
        ' A custom paper size checks that its name and width are stored, not just a paper kind.
        r.PageSetup.PageSettings.PaperSize = New Printing.PaperSize("Mine", 500, 700)
        r.PageSetup.InitialInsertSymbols()

        ' Read back into a report on a standard paper size, as a new report starts.
        Dim back As New clsReport
        ' The target starts on a standard paper size, so the custom "Mine" size can only come from
        ' the XML.
        With back.PageSetup.PageSettings
            .PaperSize = .PrinterSettings.PaperSizes.Cast(Of Printing.PaperSize).First(Function(p) p.Kind <> Printing.PaperKind.Custom)
        End With
        ' XmlDeSerialize reports success as a Boolean and fills the existing report in place.
        Assert.True(back.XmlDeSerialize(r.XmlSerialize()))
        Assert.Equal(7, back.DispColumns.Count)
        Assert.Equal(6, back.FilterColumns.Count)
        Dim cond1 As clsCondition = back.FilterConditions.ItemByEntry(1)
        Assert.Equal(Enum_Comparer.EC_GreatEqual, cond1.Comparer)
        Assert.Equal(Enum_OrAnd.OA_Or, cond1.OrAnd)
        ' The condition value comes back as a Date, not as text, so the rebuilt filter string can
        ' equal the original.
        Assert.Equal(#3/1/2024#, cond1.Value)
        Assert.Equal(r.FilterString(), back.FilterString())
        Assert.Equal("Qty DESC", back.SortString())
        Assert.Equal("abc", back.FindString.FindString)
        Assert.True(back.FindString.IsFullMatch)
        Dim qty As clsColumn = back.DispColumns.ItemByName("Qty")
        Assert.Equal(Color.Red.ToArgb, qty.ForeColor.ToArgb)
        Assert.Equal(C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, qty.ColAlign)
        ' Column data types are restored along with display settings, so filter syntax stays the
        ' same after loading.
        Assert.Equal(Enum_ColDataType.CDT_Integer, qty.DataType)
        Assert.Equal(2, back.FlexFormat.FixedRows)
        Assert.Equal(12, back.FlexFormat.BodyFont.Size)
        Assert.True(back.FlexFormat.BodyFont.Bold)
        Assert.Equal("第[@@PageNo@@]页", back.PageSetup.PageFooter)
        Assert.Equal(55, back.PageSetup.PageSettings.Margins.Left)
        Assert.True(back.PageSetup.PageSettings.Landscape)
        Assert.Equal("Mine500", back.PageSetup.PageSettings.PaperSize.PaperName & back.PageSetup.PageSettings.PaperSize.Width)
        ' The symbol list built by InitialInsertSymbols comes back with seven entries.
        Assert.Equal(7, back.InsertSymbols.Count)
        ' Text that is no report gives False.
        Assert.False(New clsReport().XmlDeSerialize("no xml"))
    End Sub
End Class
