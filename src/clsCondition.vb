' Describes one filter condition: an Or/And connector, the column it tests, the comparison
' operator and the value. Values live in the base property bag under keys the constructor
' registers. Each setter stores the value and sets Modified only on a real change. The Desc
' properties turn the stored enums into text through ModuleCommon helpers.
Imports ComFun
<Serializable()> _
Public Class clsCondition
    Inherits clsPSCollectionItem
    Public Property OrAnd() As Enum_OrAnd
        Get
            Return PropertyValue("OrAnd")
        End Get
        Set(ByVal value As Enum_OrAnd)
            If PropertyValue("OrAnd") = value Then Exit Property
            PropertyValue("OrAnd") = value
            Modified = True
        End Set
    End Property
    Public ReadOnly Property OrAndDesc() As String
        Get
            Return ModuleCommon.GetOrAndDesc(PropertyValue("OrAnd"))
        End Get
    End Property
    Public Property ColName() As String
        Get
            Return PropertyValue("ColName")
        End Get
        Set(ByVal value As String)
            If StrComp(PropertyValue("ColName"), value, CompareMethod.Text) = 0 Then Exit Property
            PropertyValue("ColName") = value
            Modified = True
        End Set
    End Property
    Public Property Comparer() As Enum_Comparer
        Get
            Return PropertyValue("Comparer")
        End Get
        Set(ByVal value As Enum_Comparer)
            If PropertyValue("Comparer") = value Then Exit Property
            PropertyValue("Comparer") = value
            Modified = True
        End Set
    End Property
    Public ReadOnly Property ComparerDesc() As String
        Get
            Return ModuleCommon.GetComparerDesc(PropertyValue("Comparer"))
        End Get
    End Property
    Public Property Value() As Object
        Get
            Return PropertyValue("Value")
        End Get
        Set(ByVal value As Object)
            ' The late-bound = is used only when both values have the same type name. So a stored
            ' Integer 5 replaced by the String "5" skips the comparison and is stored as a change.
            If TypeName(PropertyValue("Value")).Equals(TypeName(value)) Then
                If PropertyValue("Value") = value Then Exit Property
            End If
            PropertyValue("Value") = value
            Modified = True
        End Set
    End Property
    ''' <summary>
    ''' Defaults: And connector, the EC_FirstOne comparer, no value.
    ''' </summary>
    Public Sub New()
        AddProp("OrAnd", Enum_OrAnd.OA_And)
        AddProp("ColName", "")
        AddProp("Comparer", Enum_Comparer.EC_FirstOne)
        AddProp("Value", Nothing)
        AddProp("Key", "")
    End Sub
End Class
