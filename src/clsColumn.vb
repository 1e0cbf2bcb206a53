' Describes one grid column as a collection item: its position, name, alias, caption, visibility,
' alignment, width, data type, format, lookup list, usage flags and colors. Every property is kept
' in the base class's property bag under a string key, and the constructor registers each key with
' its default, so each getter reads a key added there. Each setter compares the new value with the
' stored one and leaves early when they match; otherwise it stores the value and sets Modified.
' Writing an unchanged value therefore leaves Modified untouched. Setting DataType to Boolean also
' fills List with a fixed two-choice list.
Imports ComFun
<Serializable()> _
Public Class clsColumn
    Inherits clsPSCollectionItem
    Public Property Col() As Integer
        Get
            Return PropertyValue("Col")
        End Get
        Set(ByVal value As Integer)
            ' The comparison is done on the stored object, so assigning the current position again
            ' returns before Modified is touched.
            If PropertyValue("Col") = value Then Exit Property
            PropertyValue("Col") = value
            Modified = True
        End Set
    End Property
    Public Property ColName() As String
        Get
            Return PropertyValue("ColName")
        End Get
        Set(ByVal value As String)
            ' StrComp with CompareMethod.Text ignores case, so renaming "Qty" to "QTY" counts as
            ' no change: the new spelling is not stored and Modified keeps its old value.
            ' ColAliasName, Desc, Format and List follow the same rule.
            If StrComp(PropertyValue("ColName"), value, CompareMethod.Text) = 0 Then Exit Property
            PropertyValue("ColName") = value
            Modified = True
        End Set
    End Property

    Public Property ColAliasName() As String
        Get
            Return PropertyValue("ColAliasName")
        End Get
        Set(ByVal value As String)
            If StrComp(PropertyValue("ColAliasName"), value, CompareMethod.Text) = 0 Then Exit Property
            PropertyValue("ColAliasName") = value
            Modified = True
        End Set
    End Property
    Public Property Desc() As String
        Get
            Return PropertyValue("Desc")
        End Get
        Set(ByVal value As String)
            If StrComp(PropertyValue("Desc"), value, CompareMethod.Text) = 0 Then Exit Property
            PropertyValue("Desc") = value
            Modified = True
        End Set
    End Property
    Public Property UserHidden() As Boolean
        Get
            Return PropertyValue("UserHidden")
        End Get
        Set(ByVal value As Boolean)
            If PropertyValue("UserHidden") = value Then Exit Property
            PropertyValue("UserHidden") = value
            Modified = True
        End Set
    End Property
    Public Property SysHidden() As Boolean
        Get
            Return PropertyValue("SysHidden")
        End Get
        Set(ByVal value As Boolean)
            If PropertyValue("SysHidden") = value Then Exit Property
            PropertyValue("SysHidden") = value
            Modified = True
        End Set
    End Property
    Public Property ColAlign() As C1.Win.C1FlexGrid.TextAlignEnum
        Get
            Return PropertyValue("ColAlign")
        End Get
        Set(ByVal value As C1.Win.C1FlexGrid.TextAlignEnum)
            If PropertyValue("ColAlign") = value Then Exit Property
            PropertyValue("ColAlign") = value
            Modified = True
        End Set
    End Property
    Public ReadOnly Property ColAlignDesc() As String
        Get
            ' Worked out on every read from ColAlign through ModuleCommon.GetAlignmentDesc;
            ' nothing is stored for it.
            Return ModuleCommon.GetAlignmentDesc(Me.ColAlign)
        End Get
    End Property
    Public Property Width() As Integer
        Get
            Return PropertyValue("Width")
        End Get
        Set(ByVal value As Integer)
            If PropertyValue("Width") = value Then Exit Property
            PropertyValue("Width") = value
            Modified = True
        End Set
    End Property
    Public Property DataType() As Enum_ColDataType
        Get
            Return PropertyValue("DataType")
        End Get
        Set(ByVal value As Enum_ColDataType)
            If PropertyValue("DataType") = value Then Exit Property
            PropertyValue("DataType") = value
            Modified = True
            ' This runs only when the type has actually changed. The choice list is written
            ' straight into the bag, replacing any List set earlier, in the same "|#value;caption"
            ' shape that ComboxString builds. It maps 0 to 否 (No) and -1, which is how VB stores
            ' True, to 是 (Yes).
            If value = Enum_ColDataType.CDT_Boolean Then
                PropertyValue("List") = "值|#0;否|#-1;是"
            End If
        End Set
    End Property
    Public ReadOnly Property DataTypeDesc() As String
        Get
            ' Maps the stored type to a Chinese display label (date, float, integer, list,
            ' internal-number list, logical, string); any other value gives an empty string.
            Select Case PropertyValue("DataType")
                Case Enum_ColDataType.CDT_Date
                    Return "日期"
                Case Enum_ColDataType.CDT_Float
                    Return "浮点数"
                Case Enum_ColDataType.CDT_Integer
                    Return "整数"
                Case Enum_ColDataType.CDT_List
                    Return "列表"
                Case Enum_ColDataType.CDT_ListNo
                    Return "内部号列表"
                Case Enum_ColDataType.CDT_Boolean
                    Return "逻辑"
                Case Enum_ColDataType.CDT_Text
                    Return "字符串"
                Case Else
                    Return ""
            End Select
        End Get
    End Property
    Public Property Format() As String
        Get
            Return PropertyValue("Format")
        End Get
        Set(ByVal value As String)
            If StrComp(PropertyValue("Format"), value, CompareMethod.Text) = 0 Then Exit Property
            PropertyValue("Format") = value
            Modified = True
        End Set
    End Property
    Public Property Lookup() As Boolean
        Get
            Return PropertyValue("Lookup")
        End Get
        Set(ByVal value As Boolean)
            If PropertyValue("Lookup") = value Then Exit Property
            PropertyValue("Lookup") = value
            Modified = True
        End Set
    End Property
    Public Property List() As String
        Get
            Return PropertyValue("List")
        End Get
        Set(ByVal value As String)
            ' A list that differs from the stored one only in letter case is treated as unchanged
            ' and is not stored.
            If StrComp(PropertyValue("List"), value, CompareMethod.Text) = 0 Then Exit Property
            PropertyValue("List") = value
            Modified = True
        End Set
    End Property
    Public Property ColApplyFor() As Enum_ColApplyFor
        Get
            Return PropertyValue("ColApplyFor")
        End Get
        Set(ByVal value As Enum_ColApplyFor)
            If PropertyValue("ColApplyFor") = value Then Exit Property
            PropertyValue("ColApplyFor") = value
            Modified = True
        End Set
    End Property
    Public Property BackColor() As System.Drawing.Color
        Get
            Return PropertyValue("BackColor")
        End Get
        Set(ByVal value As System.Drawing.Color)
            ' Color.Equals compares the ARGB value and also whether the color is a named one. So
            ' Color.White and an unnamed 255,255,255 white count as different, and the new one is
            ' stored.
            If CType(PropertyValue("BackColor"), System.Drawing.Color).Equals(value) Then Exit Property
            PropertyValue("BackColor") = value
            Modified = True
        End Set
    End Property
    Public Property ForeColor() As System.Drawing.Color
        Get
            Return PropertyValue("ForeColor")
        End Get
        Set(ByVal value As System.Drawing.Color)
            If CType(PropertyValue("ForeColor"), System.Drawing.Color).Equals(value) Then Exit Property
            PropertyValue("ForeColor") = value
            Modified = True
        End Set
    End Property
    ''' <summary>
    ''' Defaults go in through AddProp rather than the setters, so setter side effects such as the
    ''' Boolean list do not run here; a new column starts with an empty List and Text type.
    ''' </summary>
    Public Sub New()
        AddProp("Col", 0)
        AddProp("ColName", "")
        AddProp("ColAliasName", "")
        AddProp("Desc", "")
        AddProp("UserHidden", False)
        AddProp("SysHidden", False)
        AddProp("ColAlign", C1.Win.C1FlexGrid.TextAlignEnum.GeneralTop)
        AddProp("Width", 0)
        AddProp("DataType", Enum_ColDataType.CDT_Text)
        AddProp("Format", "")
        AddProp("Lookup", False)
        AddProp("List", "")
        AddProp("ColApplyFor", Enum_ColApplyFor.CAF_None)
        AddProp("BackColor", System.Drawing.Color.White)
        AddProp("ForeColor", System.Drawing.Color.Black)
        ' Key and Deleted get no typed property in this class; they exist only as bag entries.
        AddProp("Key", "")
        AddProp("Deleted", "")
    End Sub
End Class
