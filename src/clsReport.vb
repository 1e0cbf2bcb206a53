' Holds one report's settings: the columns offered for display, filtering and sorting, the user's
' filter conditions, find text, sort items and page setup. It turns the conditions and sort items
' into filter and sort expression strings. InitialColumns rebuilds the three column lists from a
' column definition and can carry over the user's display settings and order. CopyFromOtherReport
' takes another report's conditions, sort and page setup while keeping this report's own columns.
' DispColumns, FlexFormat and InsertSymbols have no storage of their own and read through
' PageSetup, so replacing PageSetup changes what they return.
Imports System.Xml
Imports ComFun

<Serializable()> Public Class clsReport
    Inherits clsPSObject

    ''' <summary>
    ''' Columns a filter condition may name; conditions on any other column are dropped by
    ''' InitialColumns and CopyFromOtherReport and skipped by ConditionString.
    ''' </summary>
    Public FilterColumns As New clsColumns
    ''' <summary>
    ''' Columns a sort item may name; sort items on any other column are dropped the same way.
    ''' </summary>
    Public SortColumns As New clsColumns
    Public FilterConditions As New clsConditions
    Public FindString As New clsFindString
    Public SortItems As New clsSortItems
    Public PageSetup As New clsPageSetup

    ''' <summary>
    ''' Reads and writes the display list inside PageSetup.FlexFormat, so after PageSetup is
    ''' replaced this points at the new page setup's list.
    ''' </summary>
    Public Property DispColumns() As ReportSetup.clsColumns
        Get
            Return PageSetup.FlexFormat.DisplayColumns
        End Get
        Set(ByVal Value As ReportSetup.clsColumns)
            PageSetup.FlexFormat.DisplayColumns = Value
        End Set
    End Property
    Public ReadOnly Property FlexFormat() As ReportSetup.clsFlexFormat
        Get
            Return PageSetup.FlexFormat
        End Get
    End Property
    Public ReadOnly Property InsertSymbols() As ReportSetup.clsInsertSymbols
        Get
            Return PageSetup.InsertSymbols
        End Get
    End Property
    ''' <summary>
    ''' Reading gives True if any of the six parts reports a change; writing pushes the same value
    ''' to all six, so setting False clears every part's flag.
    ''' </summary>
    Public Overrides Property WholeModified() As Boolean
        Get
            Return FilterColumns.WholeModified Or _
                SortColumns.WholeModified Or _
                FilterConditions.WholeModified Or _
                FindString.WholeModified Or _
                SortItems.WholeModified Or _
                PageSetup.WholeModified
        End Get
        Set(ByVal Value As Boolean)
            FilterColumns.WholeModified = Value
            SortColumns.WholeModified = Value
            FilterConditions.WholeModified = Value
            FindString.WholeModified = Value
            SortItems.WholeModified = Value
            PageSetup.WholeModified = Value
        End Set
    End Property

    ''' <summary>
    ''' Conditions, find string and sort items are assigned directly, not passed through Clone as
    ''' the page setup is, and are then trimmed to this report's own filter and sort columns.
    ''' </summary>
    Public Sub CopyFromOtherReport(ByVal cR As clsReport, Optional ByVal ReportForm As System.Windows.Forms.Form = Nothing)
        FilterConditions = cR.FilterConditions
        FindString = cR.FindString
        SortItems = cR.SortItems

        'col is not existed
        Dim i As Long, ftr As clsCondition, sr As clsSortItem, col As clsColumn, c As Control
        ' Walks downward because each removal renumbers the entries after it; those entries were
        ' already visited, so lower indexes stay valid and nothing is skipped.
        For i = FilterConditions.Count To 1 Step -1
            ftr = FilterConditions.ItemByEntry(i)
            col = FilterColumns.ItemByName(ftr.ColName)
            If col Is Nothing Then
                FilterConditions.RemoveByEntry(i)
            End If
        Next
        For i = SortItems.Count To 1 Step -1
            sr = SortItems.ItemByEntry(i)
            col = SortColumns.ItemByName(sr.ColName)
            If col Is Nothing Then
                SortItems.RemoveByEntry(i)
            End If
        Next
        ' Open filter, find and sort dialogs on the form, found by name, are given the newly
        ' assigned objects and redrawn, so they stop editing the objects that were just replaced.
        If Not ReportForm Is Nothing Then
            c = GetChildControl(ReportForm, "dlgFilter")
            If Not c Is Nothing Then
                CType(c, ReportFilter).FilterColumns = FilterColumns
                CType(c, ReportFilter).FilterConditions = FilterConditions
                CType(c, ReportFilter).Display()
            End If
            c = GetChildControl(ReportForm, "dlgFind")
            If Not c Is Nothing Then
                CType(c, ReportFind).FindString = FindString
                CType(c, ReportFind).Display()
            End If
            c = GetChildControl(ReportForm, "dlgSort")
            If Not c Is Nothing Then
                CType(c, ReportSort).SortColumns = SortColumns
                CType(c, ReportSort).SortItems = SortItems
                CType(c, ReportSort).Display()
            End If
        End If
        ' Must run before PageSetup is replaced, because DispColumns reads through PageSetup and
        ' would return cR's list afterwards.
        Dim cCols As clsColumns = Clone(DispColumns)
        PageSetup = Clone(cR.PageSetup)

        Dim bCol As clsColumn
        ' Overlays cR's per-column settings onto this report's own column set by name. Columns cR
        ' lacks keep their current settings, and columns that only cR has are not added.
        For Each col In cCols
            bCol = cR.DispColumns.ItemByName(col.ColName)
            If Not bCol Is Nothing Then
                col.EntryNo = bCol.EntryNo
                col.ColAlign = bCol.ColAlign
                col.BackColor = bCol.BackColor
                col.ForeColor = bCol.ForeColor
                col.UserHidden = bCol.UserHidden
                col.Format = bCol.Format
                col.Width = bCol.Width
            End If
        Next
        ' The merged list goes into the cloned page setup, so the result has cR's layout but this
        ' report's columns.
        PageSetup.FlexFormat.DisplayColumns = cCols
    End Sub
    Public Function FilterString() As String
        Return ConditionString(FilterConditions, FilterColumns)
    End Function

    ''' <summary>
    ''' Each column in Columns is cloned into every list whose flag bit it carries, so one column
    ''' can sit in several lists as separate objects. EntryNo is its 1-based position within each
    ''' list. For example, a column flagged Display and Sort that is the third display column and
    ''' the first sort column gets EntryNo 3 and 1.
    ''' </summary>
    Public Sub InitialColumns(ByVal Columns As ReportSetup.clsColumns, ByVal bValidColumns As Boolean, Optional ByVal ColsIsDynamic As Boolean = False)
        Try

            ' The clone is needed because the Clear below empties the very list DispColumns points
            ' to.
            Dim bCols As clsColumns = Clone(DispColumns)  ' to save valid flag

            DispColumns.Clear()
            FilterColumns.Clear()
            SortColumns.Clear()
            Dim col1, col2 As clsColumn
            For Each col1 In Columns
                If (col1.ColApplyFor And Enum_ColApplyFor.CAF_Display) = Enum_ColApplyFor.CAF_Display Then
                    col2 = Clone(col1)
                    col2.EntryNo = DispColumns.Count + 1
                    DispColumns.Add(col2)

                    ' Only appearance settings are carried over by name here; EntryNo is kept as
                    ' the new position and is restored further down when columns are not dynamic.
                    If (bValidColumns) Then
                        Dim col0 As clsColumn = bCols.ItemByName(col1.ColName)
                        If Not col0 Is Nothing Then
                            col2.BackColor = col0.BackColor
                            col2.ColAlign = col0.ColAlign
                            col2.ForeColor = col0.ForeColor
                            col2.UserHidden = col0.UserHidden
                            col2.Format = col0.Format
                            col2.Width = col0.Width
                        End If
                    End If
                End If

                If (col1.ColApplyFor And Enum_ColApplyFor.CAF_Filter) = Enum_ColApplyFor.CAF_Filter Then
                    col2 = Clone(col1)
                    col2.EntryNo = FilterColumns.Count + 1
                    FilterColumns.Add(col2)
                End If
                If (col1.ColApplyFor And Enum_ColApplyFor.CAF_Sort) = Enum_ColApplyFor.CAF_Sort Then
                    col2 = Clone(col1)
                    col2.EntryNo = SortColumns.Count + 1
                    SortColumns.Add(col2)
                End If
            Next

            If (bValidColumns) Then
                If Not ColsIsDynamic Then
                    ' Actually it is just used when Columns is the same as defindedColumns
                    ' So get the column which is not in this menu
                    Dim Cols As clsColumns = Clone(bCols)
                    ' Iterates a clone because bCols is changed inside the loop. Once the columns
                    ' no longer displayed are removed, the remaining entries are renumbered
                    ' densely in their old order.
                    For Each col2 In Cols
                        col1 = DispColumns.ItemByName(col2.ColName)
                        If col1 Is Nothing Then
                            ' By its current number: each removal renumbers the entries after it.
                            bCols.RemoveByEntry(bCols.ItemByName(col2.ColName).EntryNo)
                        End If
                    Next
                    ' for entryNo not valid
                    Dim Num As Integer = 0
                    ' Each display column takes its old position, or 0 if it is new, and Num ends
                    ' as the highest restored position. Example: old A=1, B=2, C=3 and new columns
                    ' C, D, A. B is removed, leaving A=1, C=2, so C gets 2, D gets 0, A gets 1 and
                    ' Num is 2.
                    For Each col2 In DispColumns
                        col2.EntryNo = 0
                        col1 = bCols.ItemByName(col2.ColName)
                        If Not col1 Is Nothing Then
                            col2.EntryNo = col1.EntryNo
                            If col1.EntryNo > Num Then
                                Num = col1.EntryNo
                            End If
                        End If
                    Next
                    ' If EntryNo>0, it's been set , Set it to another  , fix multi entrynno for one col!!
                    For Each col2 In DispColumns
                        ' New columns are appended after the highest restored position in list
                        ' order; in the example above D becomes 3.
                        If col2.EntryNo = 0 Then
                            Num += 1
                            col2.EntryNo = Num
                        End If
                    Next
                End If

                ' renew the filterCondition and SortItem
                Dim i As Integer
                ' Same downward removal as in CopyFromOtherReport. It runs only when bValidColumns
                ' is set; otherwise conditions and sort items are left untouched even if their
                ' columns are gone.
                For i = FilterConditions.Count To 1 Step -1
                    Dim ftr As clsCondition = FilterConditions.ItemByEntry(i)
                    col1 = FilterColumns.ItemByName(ftr.ColName)
                    If col1 Is Nothing Then
                        FilterConditions.RemoveByEntry(i)
                    End If
                Next
                For i = SortItems.Count To 1 Step -1
                    Dim sr As clsSortItem = SortItems.ItemByEntry(i)
                    col1 = SortColumns.ItemByName(sr.ColName)
                    If col1 Is Nothing Then
                        SortItems.RemoveByEntry(i)
                    End If
                Next
            End If

        Catch ex As Exception
            ' Errors are reported, not rethrown, so the lists may be left partly rebuilt, for
            ' example already cleared.
            AlertError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Joins sort items in collection order, e.g. Name ascending then Total descending gives "Name,
    ''' Total DESC". Any SortType other than EST_Asc counts as descending, and no items gives "".
    ''' </summary>
    Public Function SortString() As String
        Dim strSort As String = ""
        For Each sr As clsSortItem In SortItems
            Dim strOne As String = sr.ColName
            If sr.SortType <> Enum_SortType.EST_Asc Then
                strOne &= " DESC"
            End If
            If strSort <> "" Then
                strSort &= ", " & strOne
            Else
                strSort &= strOne
            End If
        Next
        Return strSort
    End Function
    ''' <summary>
    ''' Concatenating with "" turns Nothing into an empty string; doubling single quotes lets the
    ''' value sit inside a quoted literal, so O'Brien becomes O''Brien.
    ''' </summary>
    Private Shared Function QuoteText(ByVal Value As Object) As String
        Return CStr("" & Value).Replace("'", "''")
    End Function
    ''' <summary>
    ''' Each condition is joined to the next by its own OrAnd. Returns "" if either argument is
    ''' Nothing or no condition has a known column; otherwise the result is wrapped in one outer
    ''' pair of brackets.
    ''' </summary>
    Private Function ConditionString(ByVal cConditions As clsConditions, ByVal cColumns As clsColumns) As String
        If cConditions Is Nothing Then Return ""
        If cColumns Is Nothing Then Return ""

        Dim strWildCard As String = "%"
        Dim strFilter As String = ""
        Dim strFilterOne As String = ""
        Dim intGroup As Integer = 0
        Dim i As Integer
        Dim cColumn As clsColumn
        Dim cCondition As clsCondition
        With cConditions
            For i = 1 To .Count
                cCondition = .ItemByEntry(i)
                cColumn = cColumns.ItemByName(cCondition.ColName)
                ' A condition whose column is no filter column is left out.
                strFilterOne = If(cColumn Is Nothing, "", cColumn.ColName)
                If strFilterOne <> "" Then
                    ' This relies on the value comparers being numbered at or below EC_LessEqual in
                    ' Enum_Comparer. Everything after it (Include, Like, empty and true/false tests)
                    ' goes to the Else branch, so reordering that enum moves comparers between
                    ' branches.
                    If cCondition.Comparer <= Enum_Comparer.EC_LessEqual Then
                        ' An empty value on any column that is not Float or Boolean becomes a null
                        ' test instead of a comparison with an empty literal.
                        If ModuleCommonFunction.IsEmptyStr(cCondition.Value) And _
                            (Not (cColumn.DataType = Enum_ColDataType.CDT_Float Or cColumn.DataType = Enum_ColDataType.CDT_Boolean)) Then
                            Select Case cCondition.Comparer
                                Case Enum_Comparer.EC_NotEqual, Enum_Comparer.EC_NotInclude, Enum_Comparer.EC_NotLike
                                    strFilterOne = "Not " & strFilterOne & " Is Null "
                                Case Else
                                    strFilterOne &= " Is Null "
                            End Select
                        Else
                            Dim s1 As String = "", s As String
                            ' Builds the literal for the column's type. Text and list values are
                            ' quoted and escaped, and dates are cut to the day, with s1 holding
                            ' the following day.
                            Select Case cColumn.DataType
                                Case Enum_ColDataType.CDT_Boolean
                                    If cCondition.Value Is Nothing Then
                                        ' Assigning 0 to the string s stores "0", so a missing
                                        ' Boolean or Integer value compares as zero.
                                        s = 0
                                    Else
                                        s = IIf(cCondition.Value, 1, 0)
                                    End If
                                Case Enum_ColDataType.CDT_Text
                                    s = "'" & QuoteText(cCondition.Value) & "'"
                                Case Enum_ColDataType.CDT_Date
                                    s = "'" & Format(cCondition.Value, "yyyy-MM-dd") & "'"
                                    s1 = "'" & Format(CDate(cCondition.Value).AddDays(1), "yyyy-MM-dd") & "'"
                                Case Enum_ColDataType.CDT_Integer
                                    If cCondition.Value Is Nothing Then
                                        s = 0
                                    Else
                                        s = cCondition.Value
                                    End If
                                Case Enum_ColDataType.CDT_List
                                    s = "'" & QuoteText(cCondition.Value) & "'"
                                Case Else
                                    s = cCondition.Value
                            End Select
                            ' Date comparisons treat the value as a whole day. Equal to day D
                            ' becomes col >= D And col < D+1, Great becomes >= D+1, and LessEqual
                            ' becomes < D+1, so times within day D are handled consistently.
                            If cColumn.DataType = Enum_ColDataType.CDT_Date Then
                                Select Case cCondition.Comparer
                                    Case Enum_Comparer.EC_Equal
                                        strFilterOne = "(" & strFilterOne & " >= " & s & " And " & strFilterOne & " < " & s1 & ")"
                                    Case Enum_Comparer.EC_NotEqual
                                        strFilterOne = "(" & strFilterOne & " < " & s & " Or " & strFilterOne & " >= " & s1 & ")"
                                    Case Enum_Comparer.EC_Great
                                        strFilterOne &= " >= " & s1
                                    Case Enum_Comparer.EC_GreatEqual
                                        strFilterOne &= " >= " & s
                                    Case Enum_Comparer.EC_Less
                                        strFilterOne &= " < " & s
                                    Case Enum_Comparer.EC_LessEqual
                                        strFilterOne &= " < " & s1
                                End Select
                            Else
                                Select Case cCondition.Comparer
                                    Case Enum_Comparer.EC_Equal
                                        strFilterOne &= " = " & s
                                    Case Enum_Comparer.EC_NotEqual
                                        ' Rows where the column is null also match NotEqual, since
                                        ' a plain <> comparison would leave them out.
                                        strFilterOne = "(" & strFilterOne & " <> " & s & " Or " & strFilterOne & " Is Null)"
                                    Case Enum_Comparer.EC_Great
                                        strFilterOne &= " > " & s
                                    Case Enum_Comparer.EC_GreatEqual
                                        strFilterOne &= " >= " & s
                                    Case Enum_Comparer.EC_Less
                                        strFilterOne &= " < " & s
                                    Case Enum_Comparer.EC_LessEqual
                                        strFilterOne &= " <= " & s
                                End Select
                            End If
                        End If
                    Else
                        Select Case cCondition.Comparer
                            Case Enum_Comparer.EC_Include
                                ' Include puts % on both sides, which matches the text anywhere.
                                ' Like only adds the trailing %.
                                strFilterOne = strFilterOne & " Like '" & strWildCard & QuoteText(cCondition.Value) & strWildCard & "'"
                            Case Enum_Comparer.EC_NotInclude
                                strFilterOne = "Not " & strFilterOne & " Like '" & strWildCard & QuoteText(cCondition.Value) & strWildCard & "'"
                            Case Enum_Comparer.EC_Like
                                strFilterOne = strFilterOne & " Like '" & QuoteText(cCondition.Value) & strWildCard & "'"
                            Case Enum_Comparer.EC_NotLike
                                strFilterOne = "Not " & strFilterOne & " Like '" & QuoteText(cCondition.Value) & strWildCard & "'"
                            ' For text and list columns an empty string counts as empty as well as
                            ' null; other types test only for null.
                            Case Enum_Comparer.EC_Empty
                                If cColumn.DataType = Enum_ColDataType.CDT_Text Or cColumn.DataType = Enum_ColDataType.CDT_List Then
                                    strFilterOne = "(" & strFilterOne & " Is Null Or " & strFilterOne & "= '')"
                                Else
                                    strFilterOne &= " Is Null"
                                End If
                            Case Enum_Comparer.EC_NotEmpty
                                If cColumn.DataType = Enum_ColDataType.CDT_Text Or cColumn.DataType = Enum_ColDataType.CDT_List Then
                                    strFilterOne = "(Not " & strFilterOne & " Is Null And " & strFilterOne & "<> '')"
                                Else
                                    strFilterOne = "Not " & strFilterOne & " Is Null"
                                End If
                            ' True and False compare the column numerically with 0, so any
                            ' non-zero value counts as True.
                            Case Enum_Comparer.EC_True
                                strFilterOne &= " <> 0 "
                            Case Enum_Comparer.EC_False
                                strFilterOne &= " = 0 "
                        End Select
                    End If

                    ' The connector is added only when a higher-numbered entry follows; the last
                    ' entry by index gets none.
                    If i < .Count Then
                        Select Case cCondition.OrAnd
                            Case Enum_OrAnd.OA_And
                                strFilterOne &= " And "
                            Case Enum_OrAnd.OA_Or
                                ' An odd intGroup means an Or bracket is open. Each Or closes it
                                ' first, then opens a new one, so And binds inside a group. For
                                ' example, A Or B And C gives "A Or (B And C)", and A Or B Or C
                                ' gives "A Or (B) Or (C)".
                                If intGroup Mod 2 <> 0 Then
                                    strFilterOne &= ") "
                                    intGroup += 1
                                End If
                                strFilterOne &= " Or ("
                                intGroup += 1
                        End Select
                    End If
                    strFilter &= strFilterOne
                End If
            Next

            ' close an open bracket
            If intGroup Mod 2 <> 0 Then
                strFilter &= ") "
                intGroup += 1
            End If
            ' The outer brackets let callers combine the whole filter with other expressions
            ' without precedence surprises.
            If strFilter <> "" Then
                strFilter = " ( " & strFilter & " ) "
            End If

            Return strFilter
        End With
    End Function
#Region " xml process "
    Public Sub New()
        MyBase.New()

    End Sub
    ''' <summary>
    ''' Writes each part as a child element named after its field, holding that part's own XML as
    ''' inner markup. These names must match the ones InheritedXmlDeSerialize looks up.
    ''' </summary>
    Protected Overrides Sub InheritedXmlSerialize(ByVal cElement As System.Xml.XmlElement)
        Dim cNewEle As XmlElement
        cNewEle = cElement.OwnerDocument.CreateElement("FilterColumns")
        cNewEle.InnerXml = FilterColumns.XmlSerialize()
        cElement.AppendChild(cNewEle)

        cNewEle = cElement.OwnerDocument.CreateElement("SortColumns")
        cNewEle.InnerXml = SortColumns.XmlSerialize()
        cElement.AppendChild(cNewEle)

        cNewEle = cElement.OwnerDocument.CreateElement("FilterConditions")
        cNewEle.InnerXml = FilterConditions.XmlSerialize()
        cElement.AppendChild(cNewEle)

        cNewEle = cElement.OwnerDocument.CreateElement("FindString")
        cNewEle.InnerXml = FindString.XmlSerialize()
        cElement.AppendChild(cNewEle)

        cNewEle = cElement.OwnerDocument.CreateElement("SortItems")
        cNewEle.InnerXml = SortItems.XmlSerialize()
        cElement.AppendChild(cNewEle)

        cNewEle = cElement.OwnerDocument.CreateElement("PageSetup")
        cNewEle.InnerXml = PageSetup.XmlSerialize()
        cElement.AppendChild(cNewEle)
    End Sub
    ''' <summary>
    ''' Looks up each part by element name, so order does not matter. Data is read into the existing
    ''' objects rather than new ones, and a missing element leaves that part with whatever it
    ''' already holds.
    ''' </summary>
    Protected Overrides Sub InheritedXmlDeSerialize(ByVal cElement As System.Xml.XmlElement)
        Dim cEle As XmlElement
        cEle = cElement("FilterColumns") : If Not cEle Is Nothing Then FilterColumns.XmlDeSerialize(cEle.InnerXml)
        cEle = cElement("SortColumns") : If Not cEle Is Nothing Then SortColumns.XmlDeSerialize(cEle.InnerXml)
        cEle = cElement("FilterConditions") : If Not cEle Is Nothing Then FilterConditions.XmlDeSerialize(cEle.InnerXml)
        cEle = cElement("FindString") : If Not cEle Is Nothing Then FindString.XmlDeSerialize(cEle.InnerXml)
        cEle = cElement("SortItems") : If Not cEle Is Nothing Then SortItems.XmlDeSerialize(cEle.InnerXml)
        cEle = cElement("PageSetup") : If Not cEle Is Nothing Then PageSetup.XmlDeSerialize(cEle.InnerXml)
    End Sub
#End Region
End Class
