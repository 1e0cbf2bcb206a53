' Defines a sort entry that keeps a column name and a sort direction in the base class's named
' property store, and a collection whose NewItem creates such entries. Both setters set Modified
' only when the value really changes.
Option Strict Off
Option Explicit On 
<Serializable()> Public Class clsSortItem
    Inherits ComFun.clsPSCollectionItem

    Public Property ColName() As String
        Get
            ColName = Me.PropertyValue("ColName")
        End Get
        Set(ByVal Value As String)
            ' The comparison ignores case, so changing "Price" to "price" leaves Modified
            ' untouched.
            If StrComp(Me.PropertyValue("ColName"), Value, vbTextCompare) = 0 Then Exit Property

            Me.PropertyValue("ColName") = Value
            Me.Modified = True
        End Set
    End Property

    Public Property SortType() As Enum_SortType
        Get
            SortType = Me.PropertyValue("SortType")
        End Get
        Set(ByVal Value As Enum_SortType)
            If Me.PropertyValue("SortType") = Value Then Exit Property
            Me.PropertyValue("SortType") = Value
            Me.Modified = True
        End Set
    End Property
    Public Sub New()
        MyBase.New()
        ' Registers both properties with defaults: an empty column name and ascending order.
        Me.AddProp("ColName", "")
        Me.AddProp("SortType", Enum_SortType.EST_Asc)

    End Sub
End Class
<Serializable()> Public Class clsSortItems
    Inherits ComFun.clsPSObjectCollection
    Public Overrides Function NewItem() As Object
        Return New clsSortItem()
    End Function
End Class
