' Holds the grid's column definitions and answers questions about them by walking the underlying
' list in its stored order. Lookups by position, name or alias return the first match or Nothing;
' name and alias are compared without regard to case. The counters each test one bit of every
' column's ColApplyFor flags, so one column can count toward several usages. The short Add
' overload numbers the entry from the current count and hands off to the full overload. That
' overload builds a clsColumn through its setters and passes it to the base Add.
Imports ComFun
Imports ComFun.ModuleCommonFunction
<Serializable()> _
Public Class clsColumns
    Inherits clsPSObjectCollection
    ''' <summary>
    ''' Builds a pipe-separated choice list headed by 列名 ("column name"), with one "#name;caption"
    ''' entry per column. For columns A ("Alpha") and B ("Beta") it gives "列名|#A;Alpha|#B;Beta", and
    ''' with bEditable "|列名|#A;Alpha|#B;Beta". An empty collection yields only the header.
    ''' </summary>
    Public ReadOnly Property ComboxString( _
    Optional ByVal bEditable As Boolean = False) As String
        Get
            Dim strRet As String = ""
            Dim ipEnumer As IEnumerator

            If bEditable Then strRet = "|"
            strRet &= "列名"
            ipEnumer = List.GetEnumerator
            Do While ipEnumer.MoveNext
                strRet &= "|" & "#" & CType(ipEnumer.Current, clsColumn).ColName _
                        & ";" & CType(ipEnumer.Current, clsColumn).Desc
            Loop
            Return strRet
        End Get
    End Property
    Public ReadOnly Property FilterColCount() As Integer
        Get
            Dim ipEnumer As IEnumerator
            Dim lngCount As Long

            ipEnumer = List.GetEnumerator
            Do While ipEnumer.MoveNext
                ' Bitwise And isolates the filter bit, so a column whose flags hold CAF_Filter
                ' together with other bits still counts. The Long total is narrowed to Integer on
                ' return.
                If (CType(ipEnumer.Current, clsColumn).ColApplyFor And Enum_ColApplyFor.CAF_Filter) = Enum_ColApplyFor.CAF_Filter Then lngCount += 1
            Loop
            Return lngCount
        End Get
    End Property
    Public ReadOnly Property SortColCount() As Integer
        Get
            Dim ipEnumer As IEnumerator
            Dim lngCount As Long

            ipEnumer = List.GetEnumerator
            Do While ipEnumer.MoveNext
                ' Same bit test as FilterColCount, applied to the sort flag.
                If (CType(ipEnumer.Current, clsColumn).ColApplyFor And Enum_ColApplyFor.CAF_Sort) = Enum_ColApplyFor.CAF_Sort Then lngCount += 1
            Loop
            Return lngCount
        End Get
    End Property
    Public ReadOnly Property DisplayColCount() As Integer
        Get
            Dim ipEnumer As IEnumerator
            Dim lngCount As Long

            ipEnumer = List.GetEnumerator
            Do While ipEnumer.MoveNext
                ' Same bit test again, for the display flag.
                If (CType(ipEnumer.Current, clsColumn).ColApplyFor And Enum_ColApplyFor.CAF_Display) = Enum_ColApplyFor.CAF_Display Then lngCount += 1
            Loop
            Return lngCount
        End Get
    End Property
    Public ReadOnly Property ItemByCol(ByVal Col As Integer) As clsColumn
        Get
            Dim ipEnumer As IEnumerator

            ipEnumer = List.GetEnumerator
            Do While ipEnumer.MoveNext
                ' Linear scan; if two columns share a Col value, the one earlier in the list is
                ' returned.
                If CType(ipEnumer.Current, clsColumn).Col = Col Then Return ipEnumer.Current
            Loop
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property ItemByName(ByVal ColName As String) As clsColumn
        Get
            Dim ipEnumer As IEnumerator

            ipEnumer = List.GetEnumerator
            Do While ipEnumer.MoveNext
                ' Case-insensitive match, so "amount" finds a column named "Amount"; the first
                ' match is returned, and Nothing when none matches.
                If StrComp(CType(ipEnumer.Current, clsColumn).ColName, ColName, CompareMethod.Text) = 0 Then Return ipEnumer.Current
            Loop
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property ItemByAliasName(ByVal ColAliasName As String) As clsColumn
        Get
            Dim ipEnumer As IEnumerator

            ipEnumer = List.GetEnumerator
            Do While ipEnumer.MoveNext
                ' Because Add fills an empty alias with the column name, a column added without an
                ' alias is also found here by its name.
                If StrComp(CType(ipEnumer.Current, clsColumn).ColAliasName, ColAliasName, CompareMethod.Text) = 0 Then Return ipEnumer.Current
            Loop
            Return Nothing
        End Get
    End Property
    Public Overloads Sub Add(ByVal EntryNo As Integer, ByVal ColName As String, ByVal Desc As String _
            , ByVal Width As Integer _
            , Optional ByVal ColAlign As C1.Win.C1FlexGrid.TextAlignEnum = _
               C1.Win.C1FlexGrid.TextAlignEnum.GeneralTop _
            , Optional ByVal DataType As Enum_ColDataType = Enum_ColDataType.CDT_Text _
            , Optional ByVal ColApplyFor As Enum_ColApplyFor = Enum_ColApplyFor.CAF_FilterDisplay _
            , Optional ByVal Format As String = "" _
            , Optional ByVal Lookup As Boolean = False _
            , Optional ByVal strList As String = "" _
            , Optional ByVal UserHidden As Boolean = False _
            , Optional ByVal SysHidden As Boolean = False _
            , Optional ByVal ColAliasName As String = "")
        Dim itemTmp As New clsColumn
        With itemTmp
            .EntryNo = EntryNo
            .ColName = ColName
            ' An omitted or empty alias falls back to ColName, so every column added here has a
            ' non-empty alias whenever it has a name.
            .ColAliasName = IIf(String.IsNullOrEmpty(ColAliasName), ColName, ColAliasName)
            .Desc = Desc
            .ColAlign = ColAlign
            .Width = Width
            ' DataType is set before List on purpose. An explicit strList then replaces the
            ' Boolean choice list, while with strList empty a Boolean column keeps the built-in
            ' Yes/No list.
            .DataType = DataType
            .Format = Format
            .Lookup = Lookup
            If IsEmptyStr(strList) = False Then .List = strList
            .ColApplyFor = ColApplyFor
            .UserHidden = UserHidden
            .SysHidden = SysHidden
        End With
        ' A clsColumn argument matches none of the overloads declared here, so this call goes to
        ' the base collection's Add with the finished item.
        Add(itemTmp)
    End Sub
    Public Overloads Sub Add( _
            ByVal ColName As String, ByVal Desc As String _
            , ByVal Width As Integer _
            , Optional ByVal ColAlign As C1.Win.C1FlexGrid.TextAlignEnum = _
               C1.Win.C1FlexGrid.TextAlignEnum.GeneralTop _
            , Optional ByVal DataType As Enum_ColDataType = Enum_ColDataType.CDT_Text _
            , Optional ByVal ColApplyFor As Enum_ColApplyFor = Enum_ColApplyFor.CAF_FilterDisplay _
            , Optional ByVal Format As String = "" _
            , Optional ByVal Lookup As Boolean = False _
            , Optional ByVal strList As String = "" _
            , Optional ByVal UserHidden As Boolean = False _
            , Optional ByVal SysHidden As Boolean = False _
            , Optional ByVal ColAliasName As String = "")
        ' Entry numbers follow the current count: with three items already held, the new column
        ' gets EntryNo 4.
        Dim EntryNo As Integer = MyBase.Count + 1
        Me.Add(EntryNo, ColName, Desc, Width, ColAlign, DataType, ColApplyFor, Format, Lookup, strList, UserHidden, SysHidden, ColAliasName)
    End Sub
    Public Overrides Function NewItem() As Object
        ' Gives the base collection a clsColumn whenever it asks for a new item.
        Return New clsColumn
    End Function
End Class
