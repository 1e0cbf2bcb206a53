' Holds saved display settings for a C1FlexGrid, plus a list of symbols that can be inserted, each
' with a description. clsFlexFormat registers each grid setting with a default in its constructor
' and reads and writes them through the inherited PropertyValue store. It raises the inherited
' Modified flag only when a setter receives a value different from the stored one. Its column list
' travels with it: WholeModified merges both dirty flags, and the XML hooks nest the columns' own
' XML inside a DisplayColumns element. clsInsertSymbols builds clsInsertSymbol items, either from
' a symbol and description pair or blank through NewItem.
Imports ComFun
<Serializable()> _
Public Class clsFlexFormat
    Inherits clsPSObject
    ''' <summary>
    ''' Column settings owned by this format; its dirty state and XML are folded into this object's
    ''' by WholeModified and the two XML hooks below.
    ''' </summary>
    Public DisplayColumns As New clsColumns

    ''' <summary>
    ''' Reads true if either this object's own settings or the state tracked by DisplayColumns has
    ''' changed; assigning pushes the same value to both, so setting False clears both levels at
    ''' once and setting True marks both.
    ''' </summary>
    Public Overrides Property WholeModified() As Boolean
        Get
            Return MyBase.Modified Or DisplayColumns.WholeModified
        End Get
        Set(ByVal value As Boolean)
            MyBase.Modified = value
            DisplayColumns.WholeModified = value
        End Set
    End Property

    ''' <summary>
    ''' Each setter below follows one pattern: compare with the stored value, exit without touching
    ''' Modified if equal, otherwise store and mark modified. For example, setting FixedRows to 1 on
    ''' a fresh object leaves Modified unchanged because the constructor default is already 1, while
    ''' setting 2 stores it and sets Modified. Getters return the stored Object, converted
    ''' implicitly to the property type.
    ''' </summary>
    Public Property FixedRows() As Integer
        Get
            Return PropertyValue("FixedRows")
        End Get
        Set(ByVal Value As Integer)
            If PropertyValue("FixedRows") = Value Then Exit Property
            PropertyValue("FixedRows") = Value
            MyBase.Modified = True
        End Set
    End Property
    Public Property FixedCols() As Integer
        Get
            Return PropertyValue("FixedCols")
        End Get
        Set(ByVal Value As Integer)
            If PropertyValue("FixedCols") = Value Then Exit Property
            PropertyValue("FixedCols") = Value
            MyBase.Modified = True
        End Set
    End Property
    ''' <summary>
    ''' Merge mode uses the C1FlexGrid AllowMergingEnum; the merge range properties below default to
    ''' 0 and are stored as given, with nothing here relating a start value to its end value.
    ''' </summary>
    Public Property MergeCells() As C1.Win.C1FlexGrid.AllowMergingEnum
        Get
            Return PropertyValue("MergeCells")
        End Get
        Set(ByVal Value As C1.Win.C1FlexGrid.AllowMergingEnum)
            If PropertyValue("MergeCells") = Value Then Exit Property
            PropertyValue("MergeCells") = Value
            MyBase.Modified = True
        End Set
    End Property
    Public Property MergeStartCol() As Integer
        Get
            Return PropertyValue("MergeStartCol")
        End Get
        Set(ByVal Value As Integer)
            If PropertyValue("MergeStartCol") = Value Then Exit Property
            PropertyValue("MergeStartCol") = Value
            MyBase.Modified = True
        End Set
    End Property
    Public Property MergeEndCol() As Integer
        Get
            Return PropertyValue("MergeEndCol")
        End Get
        Set(ByVal Value As Integer)
            If PropertyValue("MergeEndCol") = Value Then Exit Property
            PropertyValue("MergeEndCol") = Value
            MyBase.Modified = True
        End Set
    End Property
    Public Property MergeStartFixedRow() As Integer
        Get
            Return PropertyValue("MergeStartFixedRow")
        End Get
        Set(ByVal Value As Integer)
            If PropertyValue("MergeStartFixedRow") = Value Then Exit Property
            PropertyValue("MergeStartFixedRow") = Value
            MyBase.Modified = True
        End Set
    End Property
    Public Property MergeEndFixedRow() As Integer
        Get
            Return PropertyValue("MergeEndFixedRow")
        End Get
        Set(ByVal Value As Integer)
            If PropertyValue("MergeEndFixedRow") = Value Then Exit Property
            PropertyValue("MergeEndFixedRow") = Value
            MyBase.Modified = True
        End Set
    End Property
    Public Property FixedRowFont() As Font
        Get
            Return PropertyValue("FixedRowFont")
        End Get
        Set(ByVal Value As Font)
            ' Fonts are compared with Equals on the stored Font, so a separately built font with
            ' the same family, size and style counts as no change and leaves Modified alone.
            If PropertyValue("FixedRowFont").Equals(Value) Then Exit Property
            PropertyValue("FixedRowFont") = Value
            MyBase.Modified = True
        End Set
    End Property
    Public Property FixedRowForeColor() As Color
        Get
            Return CType(PropertyValue("FixedRowForeColor"), Color)
        End Get
        Set(ByVal Value As Color)
            ' The stored value is unboxed to Color before Equals; Color.Equals also compares how
            ' the color was named, so a named color and an ARGB color with the same components are
            ' not equal and count as a change.
            If CType(PropertyValue("FixedRowForeColor"), Color).Equals(Value) Then Exit Property
            PropertyValue("FixedRowForeColor") = Value
            MyBase.Modified = True
        End Set
    End Property
    Public Property FixedRowBackColor() As Color
        Get
            Return CType(PropertyValue("FixedRowBackColor"), Color)
        End Get
        Set(ByVal Value As Color)
            If CType(PropertyValue("FixedRowBackColor"), Color).Equals(Value) Then Exit Property
            PropertyValue("FixedRowBackColor") = Value
            MyBase.Modified = True
        End Set
    End Property
    Public Property FixedRowHeight() As Integer
        Get
            Return PropertyValue("FixedRowHeight")
        End Get
        Set(ByVal Value As Integer)
            If PropertyValue("FixedRowHeight") = Value Then Exit Property
            PropertyValue("FixedRowHeight") = Value
            MyBase.Modified = True
        End Set
    End Property

    Public Property BodyFont() As Font
        Get
            Return PropertyValue("BodyFont")
        End Get
        Set(ByVal Value As Font)
            If PropertyValue("BodyFont").Equals(Value) Then Exit Property
            PropertyValue("BodyFont") = Value
            MyBase.Modified = True
        End Set
    End Property
    Public Property BodyForeColor() As Color
        Get
            Return CType(PropertyValue("BodyForeColor"), Color)
        End Get
        Set(ByVal Value As Color)
            If CType(PropertyValue("BodyForeColor"), Color).Equals(Value) Then Exit Property
            PropertyValue("BodyForeColor") = Value
            MyBase.Modified = True
        End Set
    End Property
    Public Property BodyBackColor() As Color
        Get
            Return CType(PropertyValue("BodyBackColor"), Color)
        End Get
        Set(ByVal Value As Color)
            If CType(PropertyValue("BodyBackColor"), Color).Equals(Value) Then Exit Property
            PropertyValue("BodyBackColor") = Value
            MyBase.Modified = True
        End Set
    End Property
    ''' <summary>
    ''' Height for body rows, kept apart from FixedRowHeight for the fixed rows; both default to 20.
    ''' </summary>
    Public Property DefaultRowHeight() As Integer
        Get
            Return PropertyValue("DefaultRowHeight")
        End Get
        Set(ByVal Value As Integer)
            If PropertyValue("DefaultRowHeight") = Value Then Exit Property
            PropertyValue("DefaultRowHeight") = Value
            MyBase.Modified = True
        End Set
    End Property

    ''' <summary>
    ''' Defaults to False, so a newly built format describes a grid that is not editable until this
    ''' is set.
    ''' </summary>
    Public Property Editable() As Boolean
        Get
            Return PropertyValue("Editable")
        End Get
        Set(ByVal Value As Boolean)
            If PropertyValue("Editable") = Value Then Exit Property
            PropertyValue("Editable") = Value
            MyBase.Modified = True
        End Set
    End Property
    Public Property FrozenCols() As Integer
        Get
            Return PropertyValue("FrozenCols")
        End Get
        Set(ByVal Value As Integer)
            If PropertyValue("FrozenCols") = Value Then Exit Property
            PropertyValue("FrozenCols") = Value
            MyBase.Modified = True
        End Set
    End Property
    Public Property FrozenRows() As Integer
        Get
            Return PropertyValue("FrozenRows")
        End Get
        Set(ByVal Value As Integer)
            If PropertyValue("FrozenRows") = Value Then Exit Property
            PropertyValue("FrozenRows") = Value
            MyBase.Modified = True
        End Set
    End Property
    Public Property GridLines() As C1.Win.C1FlexGrid.BorderDirEnum
        Get
            Return PropertyValue("GridLines")
        End Get
        Set(ByVal Value As C1.Win.C1FlexGrid.BorderDirEnum)
            If PropertyValue("GridLines") = Value Then Exit Property
            PropertyValue("GridLines") = Value
            MyBase.Modified = True
        End Set
    End Property
    Public Property GridWidth() As Integer
        Get
            Return PropertyValue("GridWidth")
        End Get
        Set(ByVal Value As Integer)
            If PropertyValue("GridWidth") = Value Then Exit Property
            PropertyValue("GridWidth") = Value
            MyBase.Modified = True
        End Set
    End Property
    Public Property GridColor() As Color
        Get
            Return CType(PropertyValue("GridColor"), Color)
        End Get
        Set(ByVal Value As Color)
            If CType(PropertyValue("GridColor"), Color).Equals(Value) Then Exit Property
            PropertyValue("GridColor") = Value
            MyBase.Modified = True
        End Set
    End Property
    Public Property GridColorFixed() As Color
        Get
            Return CType(PropertyValue("GridColorFixed"), Color)
        End Get
        Set(ByVal Value As Color)
            If CType(PropertyValue("GridColorFixed"), Color).Equals(Value) Then Exit Property
            PropertyValue("GridColorFixed") = Value
            MyBase.Modified = True
        End Set
    End Property
    ''' <summary>
    ''' Registers every setting with its default; each property above reads a key added here, so a
    ''' new property needs a matching AddProp call with the identical key string.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        With Me
            ' Replaces the instance from the field initializer with a fresh empty column list.
            .DisplayColumns = New clsColumns()
            .AddProp("FixedRows", 1)
            .AddProp("FixedCols", 0)
            .AddProp("MergeCells", C1.Win.C1FlexGrid.AllowMergingEnum.None)
            .AddProp("MergeStartCol", 0)
            .AddProp("MergeEndCol", 0)
            .AddProp("MergeStartFixedRow", 0)
            .AddProp("MergeEndFixedRow", 0)

            ' The fixed-row and body font defaults are separate Font instances of the same family
            ' and 9-point size, so they compare equal though they are not the same object.
            .AddProp("FixedRowFont", New Font("宋体", 9))
            .AddProp("FixedRowForeColor", Color.Black)
            .AddProp("FixedRowBackColor", Color.LightGray)
            .AddProp("FixedRowHeight", 20)

            .AddProp("BodyFont", New Font("宋体", 9))
            .AddProp("BodyForeColor", Color.Black)
            .AddProp("BodyBackColor", Color.White)
            .AddProp("DefaultRowHeight", 20)

            .AddProp("Editable", False)
            .AddProp("FrozenCols", 0)
            .AddProp("FrozenRows", 0)
            ' Grid lines default to both directions and width 1, with a darker color for the fixed
            ' area than for the body.
            .AddProp("GridLines", C1.Win.C1FlexGrid.BorderDirEnum.Both)
            .AddProp("GridWidth", 1)
            .AddProp("GridColor", Color.Gray)
            .AddProp("GridColorFixed", Color.DarkGray)
        End With
    End Sub

    Protected Overrides Sub InheritedXmlSerialize(ByVal cElement As System.Xml.XmlElement)
        ' The element is created through the owning document so it can be appended to cElement;
        ' the columns' serialized text becomes its InnerXml, so that text must parse as XML
        ' content.
        Dim displayColumnsNode As System.Xml.XmlElement = cElement.OwnerDocument.CreateElement("DisplayColumns")
        displayColumnsNode.InnerXml = DisplayColumns.XmlSerialize
        cElement.AppendChild(displayColumnsNode)
    End Sub

    Protected Overrides Sub InheritedXmlDeSerialize(ByVal cElement As System.Xml.XmlElement)
        ' Item returns the first child element named DisplayColumns, or Nothing when there is
        ' none; in that case the columns keep whatever they already held, such as the empty list
        ' made by the constructor.
        Dim displayColumnsNode As System.Xml.XmlElement = cElement.Item("DisplayColumns")
        If Not displayColumnsNode Is Nothing Then
            DisplayColumns.XmlDeSerialize(displayColumnsNode.InnerXml)
        End If
    End Sub
End Class

<Serializable()> _
Public Class clsInsertSymbol
    Inherits clsPSCollectionItem

    ''' <summary>
    ''' These setters store the value directly, without the equality check or the MyBase.Modified
    ''' assignment used in clsFlexFormat.
    ''' </summary>
    Public Property Symbol() As String
        Get
            Return PropertyValue("Symbol")
        End Get
        Set(ByVal Value As String)
            PropertyValue("Symbol") = Value
        End Set
    End Property
    Public Property Desc() As String
        Get
            Return PropertyValue("Desc")
        End Get
        Set(ByVal Value As String)
            PropertyValue("Desc") = Value
        End Set
    End Property
    Public Sub New()
        MyBase.New()
        With Me
            ' Both keys default to empty strings, which is what an item from NewItem starts with.
            .AddProp("Symbol", "")
            .AddProp("Desc", "")
        End With
    End Sub
End Class

<Serializable()> _
Public Class clsInsertSymbols
    Inherits clsPSObjectCollection

    ''' <summary>
    ''' Builds the item through its property setters and appends it to the inherited List; nothing
    ''' checks for duplicates, so adding the same symbol twice yields two items.
    ''' </summary>
    Public Sub Add(ByVal Symbol As String, ByVal Desc As String)
        Dim aSymbol As New clsInsertSymbol
        aSymbol.Symbol = Symbol
        aSymbol.Desc = Desc
        List.Add(aSymbol)
    End Sub
    ''' <summary>
    ''' Returns a new blank item typed as Object, so a caller asking this collection for a new item
    ''' gets a clsInsertSymbol with empty Symbol and Desc.
    ''' </summary>
    Public Overrides Function NewItem() As Object
        Return New clsInsertSymbol
    End Function
End Class
